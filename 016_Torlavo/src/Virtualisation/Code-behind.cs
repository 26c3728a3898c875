/*
 * Defines record classes whose string properties are set field by field and read back, plus static
 * methods that sort lists of them in place by a numeric key. Most setters do not keep the value
 * they receive: they store the result of GV_Commun.EncodeTo64, so a getter returns that
 * transformed text. Sorting needs the number as assigned. Classes that transform their key
 * therefore also keep the assigned text in a private field that only their sorter reads. Each
 * backing field stays null until its setter runs, so sorting records whose key was never set
 * compares them as 0.
 */
using System;
using System.Collections.Generic;
using System.Windows.Forms;
using XML_Ralbenex.Commun_XML_Ralbenex.Actions;
using Torlavo.Applis.Logging;
using Torlavo.Applis.Interop;
using System.Runtime.InteropServices;
using Newtonsoft.Json;
using System.Net.Http;
using Microsoft.Web.WebView2.Core;
using Torlavo.Applis.Serialisation;
using Newtonsoft.Json.Linq;
using PdfSharp.Pdf;
using PdfSharp.Pdf.IO;

namespace Torlavo.Virtualisation
{
    /// <summary>
    /// Every string property here goes through EncodeTo64 except id_classement_champs. The two
    /// public fields are separate from that scheme: they start as empty strings, and what is
    /// written to them is what is read back.
    /// </summary>
    public class C_Z_Elec_Reperage
    {
        /// <summary>
        /// Stored exactly as assigned, so Trier_id_classement_champs can parse it without a
        /// separate raw copy.
        /// </summary>
        private string _id_classement_champs;
        private string _Localisation;
        private string _Appareil;
        private string _Type;
        private string _Points_a_verifier;
        private string _Oui;
        private string _Non;
        private string _Neant;
        private string _NonVisible;
        private string _Observation;
        private string _Index;
        private string _Remarques;
        private string _Index_classement;
        /// <summary>
        /// Holds the text last given to Index_classement before encoding. Nothing outside
        /// Trier_Index_classement reads it, and nothing exposes it.
        /// </summary>
        private string _Index_classement_tri;
        private string _SO_point;
        private string _M_compensatoires;
        string _Libelle_Anomalie_Manuel;
        string _Point_de_control_Manuel;
        /// <summary>
        /// Plain public fields, so unlike the properties they never pass through EncodeTo64 and
        /// hold exactly what was stored.
        /// </summary>
        public string photo_a_ajouter = "";
        public string Libelle_Anomalie = "";

        public string id_classement_champs
        {
            get { return _id_classement_champs; }
            set { _id_classement_champs = value; }

        }
        /// <summary>
        /// Sorts the caller's list in place by id_classement_champs parsed as a 32-bit integer, so
        /// keys "10", "9" and "2" end up as 2, 9, 10 and not in text order. Convert.ToInt32 turns a
        /// null key into 0, throws FormatException for text such as "" or "a", and throws
        /// OverflowException outside the int range. List.Sort is unstable, so records with equal
        /// keys may swap places.
        /// </summary>
        public static void Trier_id_classement_champs(ref List<Torlavo.Virtualisation.C_Z_Elec_Reperage> _liste)
        {
            _liste.Sort((a, b) => Convert.ToInt32(a.id_classement_champs).CompareTo(Convert.ToInt32(b.id_classement_champs)));

        }
        public static void Trier_Index_classement(ref List<Torlavo.Virtualisation.C_Z_Elec_Reperage> _liste)
        {
            // Parses the Index_classement text as it was assigned, before the setter passed it
            // through EncodeTo64, with the same null, format, overflow and stability
            // rules as the sort above.
            _liste.Sort((a, b) => Convert.ToInt32(a._Index_classement_tri).CompareTo(Convert.ToInt32(b._Index_classement_tri)));

        }


        /// <summary>
        /// Leaves every backing field null, and each getter returns null until the matching setter
        /// has run.
        /// </summary>
        public C_Z_Elec_Reperage()
        {

        }
        /// <summary>
        /// Like every encoded property in these classes, the setter stores what EncodeTo64 returns.
        /// Copying a getter's result into another record's setter passes that returned text through
        /// EncodeTo64 a second time.
        /// </summary>
        public string Localisation
        {
            get { return _Localisation; }
            set { _Localisation = Torlavo.Virtualisation.GV_Commun.EncodeTo64(value); }
        }
        public string Appareil
        {
            get { return _Appareil; }
            set { _Appareil = Torlavo.Virtualisation.GV_Commun.EncodeTo64(value); }
        }
        public string Type
        {
            get { return _Type; }
            set { _Type = Torlavo.Virtualisation.GV_Commun.EncodeTo64(value); }
        }
        public string Points_a_verifier
        {
            get { return _Points_a_verifier; }
            set { _Points_a_verifier = Torlavo.Virtualisation.GV_Commun.EncodeTo64(value); }
        }
        public string Oui
        {
            get { return _Oui; }
            set { _Oui = Torlavo.Virtualisation.GV_Commun.EncodeTo64(value); }
        }
        public string Non
        {
            get { return _Non; }
            set { _Non = Torlavo.Virtualisation.GV_Commun.EncodeTo64(value); }
        }
        public string Neant
        {
            get { return _Neant; }
            set { _Neant = Torlavo.Virtualisation.GV_Commun.EncodeTo64(value); }
        }
        public string NonVisible
        {
            get { return _NonVisible; }
            set { _NonVisible = Torlavo.Virtualisation.GV_Commun.EncodeTo64(value); }
        }
        public string Observation
        {
            get { return _Observation; }
            set { _Observation = Torlavo.Virtualisation.GV_Commun.EncodeTo64(value); }
        }
        public string Libelle_Anomalie_Manuel
        {
            get { return _Libelle_Anomalie_Manuel; }
            set { _Libelle_Anomalie_Manuel = Torlavo.Virtualisation.GV_Commun.EncodeTo64(value); }
        }
        public string Point_de_control_Manuel
        {
            get { return _Point_de_control_Manuel; }
            set { _Point_de_control_Manuel = Torlavo.Virtualisation.GV_Commun.EncodeTo64(value); }
        }
        public string Index
        {
            get { return _Index; }
            set { _Index = Torlavo.Virtualisation.GV_Commun.EncodeTo64(value); }
        }
        public string Remarques
        {
            get { return _Remarques; }
            set { _Remarques = Torlavo.Virtualisation.GV_Commun.EncodeTo64(value); }
        }
        /// <summary>
        /// Each assignment writes two fields, so the encoded value and the raw sort text always
        /// come from the same input. Assigning null puts null in the raw copy, which then sorts as
        /// 0.
        /// </summary>
        public string Index_classement
        {
            get { return _Index_classement; }
            set { _Index_classement = Torlavo.Virtualisation.GV_Commun.EncodeTo64(value); _Index_classement_tri = value; }
        }
        public string SO_point
        {
            get { return _SO_point; }
            set { _SO_point = Torlavo.Virtualisation.GV_Commun.EncodeTo64(value); }
        }

        public string M_compensatoires
        {
            get { return _M_compensatoires; }
            set { _M_compensatoires = Torlavo.Virtualisation.GV_Commun.EncodeTo64(value); }
        }
    }





    /// <summary>
    /// Follows the pattern of C_Z_Elec_Reperage: the classification key is kept raw, while
    /// Localisation and ID_Piece are stored encoded.
    /// </summary>
    public class C_Z_Elec_Piece
    {
        private string _id_classement_champs;
        private string _Localisation;
        private string _ID_Piece;

        public string id_classement_champs
        {
            get { return _id_classement_champs; }
            set { _id_classement_champs = value; }

        }
        /// <summary>
        /// Works like the sorter in C_Z_Elec_Reperage. A null key counts as 0, text that is not an
        /// integer throws, and records with equal keys may change order.
        /// </summary>
        public static void Trier_id_classement_champs(ref List<Torlavo.Virtualisation.C_Z_Elec_Piece> _liste)
        {
            _liste.Sort((a, b) => Convert.ToInt32(a.id_classement_champs).CompareTo(Convert.ToInt32(b.id_classement_champs)));

        }


        /// <summary>
        /// All three backing fields start as null.
        /// </summary>
        public C_Z_Elec_Piece()
        {

        }
        public string Localisation
        {
            get { return _Localisation; }
            set { _Localisation = Torlavo.Virtualisation.GV_Commun.EncodeTo64(value); }
        }
        public string ID_Piece
        {
            get { return _ID_Piece; }
            set { _ID_Piece = Torlavo.Virtualisation.GV_Commun.EncodeTo64(value); }
        }
    }

    /// <summary>
    /// Stores both strings exactly as assigned. It has no EncodeTo64 step and no sort key or
    /// sorter.
    /// </summary>
    public class C_Z_Elec_Constatations
    {
        string _Tableau;
        string _Constatation;

        public C_Z_Elec_Constatations()
        {

        }
        public string Tableau { get => _Tableau; set => _Tableau = value; }
        public string Constatation { get => _Constatation; set => _Constatation = value; }
    }


    /// <summary>
    /// Encodes every property, the classification key included. The sorter therefore reads the
    /// assigned number from _id_classement_tri and not from the getter.
    /// </summary>
    public class C_Z_Elec_Disjoncteur
    {
        private string _id_classement_champs;
        private string _ClefComposant;
        private string _Type;
        private string _Localisation;
        private string _Calibre;
        private string _Differentiel;
        private string _Intensite;
        /// <summary>
        /// Raw copy of the classification key. It is written only by the id_classement_champs
        /// setter and read only by Trier_id_classement_champs.
        /// </summary>
        private string _id_classement_tri;

        public string id_classement_champs
        {
            get { return _id_classement_champs; }
            // The sort below parses the text that was assigned rather than this encoded value.
            set { _id_classement_champs = Torlavo.Virtualisation.GV_Commun.EncodeTo64(value); _id_classement_tri = value; }

        }
        public static void Trier_id_classement_champs(ref List<Torlavo.Virtualisation.C_Z_Elec_Disjoncteur> _liste)
        {
            // Parses the key as assigned, before encoding, with Convert.ToInt32. Null sorts as 0, and any text
            // that does not parse as an integer throws.
            _liste.Sort((a, b) => Convert.ToInt32(a._id_classement_tri).CompareTo(Convert.ToInt32(b._id_classement_tri)));

        }


        /// <summary>
        /// Until id_classement_champs is assigned, both key fields are null, and the record sorts
        /// as key 0.
        /// </summary>
        public C_Z_Elec_Disjoncteur()
        {

        }
        public string ClefComposant
        {
            get { return _ClefComposant; }
            set { _ClefComposant = Torlavo.Virtualisation.GV_Commun.EncodeTo64(value); }
        }
        public string Type
        {
            get { return _Type; }
            set { _Type = Torlavo.Virtualisation.GV_Commun.EncodeTo64(value); }
        }
        public string Localisation
        {
            get { return _Localisation; }
            set { _Localisation = Torlavo.Virtualisation.GV_Commun.EncodeTo64(value); }
        }
        public string Calibre
        {
            get { return _Calibre; }
            set { _Calibre = Torlavo.Virtualisation.GV_Commun.EncodeTo64(value); }
        }
        public string Differentiel
        {
            get { return _Differentiel; }
            set { _Differentiel = Torlavo.Virtualisation.GV_Commun.EncodeTo64(value); }
        }
        public string Intensite
        {
            get { return _Intensite; }
            set { _Intensite = Torlavo.Virtualisation.GV_Commun.EncodeTo64(value); }
        }
    }

    /// <summary>
    /// Has the same layout as C_Z_Elec_Disjoncteur: an encoded key for reading, a raw copy for
    /// sorting, and encoded component fields.
    /// </summary>
    public class C_Z_Elec_Differentiel
    {
        private string _id_classement_champs;
        private string _ClefComposant;
        private string _Type;
        private string _Calibre;
        private string _Sensibilite;
        private string _Nombre;
        private string _id_classement_tri;

        /// <summary>
        /// The getter returns the encoded form, so code that needs the numeric key has no public
        /// way to read it back from this object.
        /// </summary>
        public string id_classement_champs
        {
            get { return _id_classement_champs; }
            set { _id_classement_champs = Torlavo.Virtualisation.GV_Commun.EncodeTo64(value); _id_classement_tri = value; }

        }
        public static void Trier_id_classement_champs(ref List<Torlavo.Virtualisation.C_Z_Elec_Differentiel> _liste)
        {
            // Sorts on the key as assigned, before encoding. The parse rules are the same as for the breaker
            // list: null sorts as 0, and unparsable text throws.
            _liste.Sort((a, b) => Convert.ToInt32(a._id_classement_tri).CompareTo(Convert.ToInt32(b._id_classement_tri)));

        }


        /// <summary>
        /// Every backing field starts as null, including the raw sort copy.
        /// </summary>
        public C_Z_Elec_Differentiel()
        {

        }
        public string ClefComposant
        {
            get { return _ClefComposant; }
            set { _ClefComposant = Torlavo.Virtualisation.GV_Commun.EncodeTo64(value); }
        }
        public string Type
        {
            get { return _Type; }
            set { _Type = Torlavo.Virtualisation.GV_Commun.EncodeTo64(value); }
        }
        public string Calibre
        {
            get { return _Calibre; }
            set { _Calibre = Torlavo.Virtualisation.GV_Commun.EncodeTo64(value); }
        }
        public string Sensibilite
        {
            get { return _Sensibilite; }
            set { _Sensibilite = Torlavo.Virtualisation.GV_Commun.EncodeTo64(value); }
        }
        public string Nombre
        {
            get { return _Nombre; }
            set { _Nombre = Torlavo.Virtualisation.GV_Commun.EncodeTo64(value); }
        }
    }

    /// <summary>
    /// Follows the C_Z_Elec_Disjoncteur pattern. Every property, key included, goes through
    /// EncodeTo64, and the assigned key is kept in _id_classement_tri for the sorter.
    /// </summary>
    public class C_Z_Elec_TRP
    {
        private string _id_classement_champs;
        private string _ClefCoposant;
        private string _Calibre;
        private string _Nombre;
        private string _Designation;
        private string _Localisation;
        private string _Section;
        private string _SectionAlim;
        private string _TypeProtection;
        private string _id_classement_tri;

        public string id_classement_champs
        {
            get { return _id_classement_champs; }
            // Both fields are written on every assignment, so the sort copy is always the text
            // that produced the current encoded key.
            set { _id_classement_champs = Torlavo.Virtualisation.GV_Commun.EncodeTo64(value); _id_classement_tri = value; }

        }
        public static void Trier_id_classement_champs(ref List<Torlavo.Virtualisation.C_Z_Elec_TRP> _liste)
        {
            // Sorts on the key as assigned, before encoding. Null sorts as 0, unparsable text throws, and items
            // with equal keys may change order.
            _liste.Sort((a, b) => Convert.ToInt32(a._id_classement_tri).CompareTo(Convert.ToInt32(b._id_classement_tri)));

        }


        /// <summary>
        /// All backing fields are null until their setters run, and an unset key sorts as 0.
        /// </summary>
        public C_Z_Elec_TRP()
        {

        }
        public string ClefCoposant
        {
            get { return _ClefCoposant; }
            set { _ClefCoposant = Torlavo.Virtualisation.GV_Commun.EncodeTo64(value); }
        }
        public string Calibre
        {
            get { return _Calibre; }
            set { _Calibre = Torlavo.Virtualisation.GV_Commun.EncodeTo64(value); }
        }
        public string Nombre
        {
            get { return _Nombre; }
            set { _Nombre = Torlavo.Virtualisation.GV_Commun.EncodeTo64(value); }
        }
        public string Designation
        {
            get { return _Designation; }
            set { _Designation = Torlavo.Virtualisation.GV_Commun.EncodeTo64(value); }
        }
        public string Localisation
        {
            get { return _Localisation; }
            set { _Localisation = Torlavo.Virtualisation.GV_Commun.EncodeTo64(value); }
        }
        public string Section
        {
            get { return _Section; }
            set { _Section = Torlavo.Virtualisation.GV_Commun.EncodeTo64(value); }
        }
        public string SectionAlim
        {
            get { return _SectionAlim; }
            set { _SectionAlim = Torlavo.Virtualisation.GV_Commun.EncodeTo64(value); }
        }
        /// <summary>
        /// Assigning null hands null to EncodeTo64, and that call's handling of it decides what
        /// this getter later returns.
        /// </summary>
        public string TypeProtection
        {
            get { return _TypeProtection; }
            set { _TypeProtection = Torlavo.Virtualisation.GV_Commun.EncodeTo64(value); }
        }
    }
}
