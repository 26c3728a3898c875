/*
 * Models the detailed measurement lines behind a room's surface figures. C_Z_Carrez_Details holds,
 * for one line, two keys, a location, four surface values, six boolean check flags, a measured
 * surface and a block of measuring-tool fields, while C_Z_Carrez_Details_SAV_ChampsMethodes holds
 * only that tool block as a standalone object. The static sort helpers replace a caller's list
 * with a new ordered list rather than sorting it in place. No method here computes a surface; each
 * value is set and read through plain properties.
 */
using System.Collections.Generic;
using System.Linq;
using XML_Ralbenex;
using static Torlavo.Virtualisation.volume_Famille_Carrez;

namespace Torlavo.Virtualisation
{
    /// <summary>
    /// Holds the seven measuring-tool fields alone, with names and types matching the tool block of
    /// C_Z_Carrez_Details; no conversion between the two types exists here, so keeping them in step
    /// is up to the callers.
    /// </summary>
    public class C_Z_Carrez_Details_SAV_ChampsMethodes
    {
        string _Code_Outil_Mesure_Type; //Code_Outil_Mesure_Type
        string _Code_Outil_Mesure_Forme; //Code_Outil_Mesure_Forme
        string _Code_Outil_Mesure_XML; //Code_Outil_Mesure_XML
        string _Code_Outil_Mesure_VB6; //Code_Outil_Mesure_VB6
        double _Code_Outil_Mesure_D1; //Code_Outil_Mesure_D1
        double _Code_Outil_Mesure_D2; //Code_Outil_Mesure_D2
        double _Code_Outil_Mesure_D3; //Code_Outil_Mesure_D3



        public C_Z_Carrez_Details_SAV_ChampsMethodes()
        { }

        public string Code_Outil_Mesure_Type { get => _Code_Outil_Mesure_Type; set => _Code_Outil_Mesure_Type = value; }
        public string Code_Outil_Mesure_Forme { get => _Code_Outil_Mesure_Forme; set => _Code_Outil_Mesure_Forme = value; }
        public string Code_Outil_Mesure_XML { get => _Code_Outil_Mesure_XML; set => _Code_Outil_Mesure_XML = value; }
        public string Code_Outil_Mesure_VB6 { get => _Code_Outil_Mesure_VB6; set => _Code_Outil_Mesure_VB6 = value; }
        public double Code_Outil_Mesure_D1 { get => _Code_Outil_Mesure_D1; set => _Code_Outil_Mesure_D1 = value; }
        public double Code_Outil_Mesure_D2 { get => _Code_Outil_Mesure_D2; set => _Code_Outil_Mesure_D2 = value; }
        public double Code_Outil_Mesure_D3 { get => _Code_Outil_Mesure_D3; set => _Code_Outil_Mesure_D3 = value; }
    }


    /// <summary>
    /// Unlike C_Z_Carrez_Resume it carries both ClefComposantPiece and ClefComposant, has no lot
    /// name, HSP or annex flag, and offers no copy constructor, so duplicating a line means copying
    /// each property by hand.
    /// </summary>
    public class C_Z_Carrez_Details
    {
        #region Variables locales
        private string _id_classement_champs;
        private string _ClefComposantPiece;
        private string _ClefComposant;
        private string _Localistion;
        private double _Surface_Carrez;
        private double _Surface_Habitable;
        private double _Surface_Au_Sol;
        private double _Surface_De_Ref;
        private string _Commantaires;
        /// <summary>
        /// Six independent booleans, all false on construction; nothing in this class relates them
        /// to each other or to the surface values.
        /// </summary>
        private bool _Code_Chk_Ajouter;
        private bool _Code_Chk_Retrancher;
        private bool _Code_Chk_Carrez;
        private bool _Code_Chk_Habitable;
        private bool _Code_Chk_Au_Sol;
        private bool _Code_Chk_Reference;
        /// <summary>
        /// Kept apart from the four surface fields; nothing here copies it into them, so it and
        /// Surface_Carrez or the others can hold different numbers.
        /// </summary>
        private double _Code_Surface_Mesuree;

        //Champs méthodes de la Mesure
        private string _Code_Outil_Mesure_Type; //Code_Outil_Mesure_Type
        private string _Code_Outil_Mesure_Forme; //Code_Outil_Mesure_Forme
        private string _Code_Outil_Mesure_XML; //Code_Outil_Mesure_XML
        private string _Code_Outil_Mesure_VB6; //Code_Outil_Mesure_VB6
        /// <summary>
        /// The three D values start at 0.0 and the tool strings at null until a caller sets them.
        /// </summary>
        private double _Code_Outil_Mesure_D1; //Code_Outil_Mesure_D1
        private double _Code_Outil_Mesure_D2; //Code_Outil_Mesure_D2
        private double _Code_Outil_Mesure_D3; //Code_Outil_Mesure_D3

        #endregion



        #region Méthodes et propriétés

        public string id_classement_champs { get => _id_classement_champs; set => _id_classement_champs = value; }

        /// <summary>
        /// Returns through ref a newly built list ordered by id_classement_champs; OrderBy is
        /// stable, so lines sharing an id keep their previous order, and a null id sorts before any
        /// string. A null _liste makes LINQ throw ArgumentNullException.
        /// </summary>
        public static void Trier_id_classement_champs(ref List<C_Z_Carrez_Details> _liste)
        {
            var triee = from C_Z in _liste
                        orderby C_Z.id_classement_champs ascending
                        select C_Z;
            _liste = triee.ToList();
        }

        /// <summary>
        /// Same as the id sort but keyed on Localistion; e.g. two "Cuisine" lines with ids 2 then 1
        /// stay in the order 2, 1 after sorting.
        /// </summary>
        public static void Trier_Localistion(ref List<C_Z_Carrez_Details> _liste)
        {
            var triee = from C_Z in _liste
                        orderby C_Z.Localistion ascending
                        select C_Z;
            _liste = triee.ToList();
        }

        /// <summary>
        /// Leaves every string null, every double 0.0 and every flag false.
        /// </summary>
        public C_Z_Carrez_Details()
        { }


        public string ClefComposantPiece { get => _ClefComposantPiece; set => _ClefComposantPiece = value; }
        public string ClefComposant { get => _ClefComposant; set => _ClefComposant = value; }
        public string Localistion { get => _Localistion; set => _Localistion = value; }
        public double Surface_Carrez { get => _Surface_Carrez; set => _Surface_Carrez = value; }
        public double Surface_Habitable { get => _Surface_Habitable; set => _Surface_Habitable = value; }
        public double Surface_Au_Sol { get => _Surface_Au_Sol; set => _Surface_Au_Sol = value; }
        public double Surface_De_Ref { get => _Surface_De_Ref; set => _Surface_De_Ref = value; }
        public string Commantaires { get => _Commantaires; set => _Commantaires = value; }
        public bool Code_Chk_Ajouter { get => _Code_Chk_Ajouter; set => _Code_Chk_Ajouter = value; }
        public bool Code_Chk_Retrancher { get => _Code_Chk_Retrancher; set => _Code_Chk_Retrancher = value; }
        public bool Code_Chk_Carrez { get => _Code_Chk_Carrez; set => _Code_Chk_Carrez = value; }
        public bool Code_Chk_Habitable { get => _Code_Chk_Habitable; set => _Code_Chk_Habitable = value; }
        public bool Code_Chk_Au_Sol { get => _Code_Chk_Au_Sol; set => _Code_Chk_Au_Sol = value; }
        public bool Code_Chk_Reference { get => _Code_Chk_Reference; set => _Code_Chk_Reference = value; }
        public double Code_Surface_Mesuree { get => _Code_Surface_Mesuree; set => _Code_Surface_Mesuree = value; }
        public string Code_Outil_Mesure_Type { get => _Code_Outil_Mesure_Type; set => _Code_Outil_Mesure_Type = value; }
        public string Code_Outil_Mesure_Forme { get => _Code_Outil_Mesure_Forme; set => _Code_Outil_Mesure_Forme = value; }
        public string Code_Outil_Mesure_XML { get => _Code_Outil_Mesure_XML; set => _Code_Outil_Mesure_XML = value; }
        public string Code_Outil_Mesure_VB6 { get => _Code_Outil_Mesure_VB6; set => _Code_Outil_Mesure_VB6 = value; }
        public double Code_Outil_Mesure_D1 { get => _Code_Outil_Mesure_D1; set => _Code_Outil_Mesure_D1 = value; }
        public double Code_Outil_Mesure_D2 { get => _Code_Outil_Mesure_D2; set => _Code_Outil_Mesure_D2 = value; }
        public double Code_Outil_Mesure_D3 { get => _Code_Outil_Mesure_D3; set => _Code_Outil_Mesure_D3 = value; }

        #endregion
    }

}
