/*
 * Groups shared static helpers used across the application: web request, download and
 * text-encoding entry points that report through a common result type, an address-joining helper,
 * reflection utilities that copy object property values into a DataTable, and fixed button
 * colours. The reflection helpers work by property name. Lister_Proprietes_dans_Classe yields a
 * string array of a type's public instance property names, which is the same shape
 * Collection_de_classe_en_Datatable takes to choose its columns. Both resolve each property
 * through the Type passed in rather than through the objects' runtime types.
 */
using System;
using System.Collections.Generic;
using System.Data;
using System.Diagnostics;
using System.Net.Http;
using System.Runtime.InteropServices;
using System.Security.Cryptography;
using System.Text;
using System.Windows.Forms;
using Microsoft.VisualBasic;
using Newtonsoft.Json;
using Newtonsoft.Json.Linq;

using static Torlavo.Fonction_Communes.Mdl_Fonction_Torlavo;
using static Torlavo.Fonction_Communes.Mdl_Fonction;
using static Torlavo.Fonction_Communes.Mdl_DotNet_Rappatrier;
using static Torlavo.Fonction_Communes.Mdl_Fonction_outils;
using static Torlavo.Fonction_Communes.Mdl_Fonction_Dates;
using static Torlavo.Fonction_Communes.Mdl_Fonction_Windows;
using static Torlavo.Fonction_Communes.Mdl_Fonction_Formulaire;
using static Torlavo.Fonction_Communes.Mdl_Fonction_Traitements_Chaines;
using static Torlavo.Fonction_Communes.Mdl_Fonction_Te;
using static Torlavo.Fonction_Communes.Mdl_Fonction_Regional;
using static Torlavo.Fonction_Communes.Mdl_Fonction_Liens;
using static Torlavo.Fonction_Communes.Mdl_Fonction_Message;
using static Torlavo.Fonction_Communes.Mdl_Fonction_Regional_MDI;
using static Torlavo.Fonction_Communes.Mdl_Fonction_Systeme;
using static Torlavo.Fonction_Communes.Mdl_toolbox_Dot_Net;
using static Torlavo.Fonction_Communes.Mdl_toolbox_juridique;
using static Torlavo.Fonction_Communes.Mdl_Manipulation_Interne_Quete_et_Connexion;
using static Torlavo.Fonction_Communes.Mdl_Torlavo_Definition_Variables_Globales_Dot_NET;
using static Torlavo.Fonction_Communes.Mdl_Toolbox_connexions;

namespace Torlavo.Fonction_Communes
{
    public static class Mdl_General_Internet
    {
        static long _dlGlobalWrite = 0;
        static long _dlGlobalDownload = 0;
        static long _dlFileWrite = 0;
        static bool _dlAbort = false;
        static string _dlEnCours = String.Empty;

        static double _Date_denier_buffer = 0;
        static double _valeur_denier_buffer = 4096;

        public enum Encodage_Page_Web
        {
            Defaut_ANSI, UTF8
        }
        public static C_Internet_Resultat Demande_Internet_telechargement(string URL, string localFileName, bool Mode_invisible, string DATA_POST = null, string Md5 = null, int Timout_a_utiliser_seconde = 20)
        {
            return default;
        }
        public static C_Internet_Resultat Demande_Internet_Tester_MD5_telechargement_ok(string URL, string localFileName, bool Telechargement_si_necessaire, bool Mode_invisible, [Optional, DefaultParameterValue(null)] string DATA_POST, [Optional, DefaultParameterValue(null)] ref string lbl_etat_avancement_resume)
        {
            return default;
        }
        public static void Download_Vider_Variables()
        {

        }
        internal static C_Internet_Resultat Download(string chemin_web_fichier, Encodage_Page_Web _Encodage_Page_Web, [Optional, DefaultParameterValue(null)] string content_POST, [Optional, DefaultParameterValue(null)] string chemin_destination, [Optional, DefaultParameterValue(null)] Stopwatch speedtimer, [Optional, DefaultParameterValue(null)] string md5_web_fichier, [Optional, DefaultParameterValue(20d)] double Timout_a_utiliser_seconde, [Optional, DefaultParameterValue(null)] object _fram_phttps_principale, [Optional, DefaultParameterValue(-1L)] ref long taille_fichier, [Optional, DefaultParameterValue(null)] ref string lbl_etat_avancement_resume, [Optional, DefaultParameterValue(false)] bool Pas_de_message)
        {
            return default;
        }
        private static C_Internet_Resultat Download_fn(string url, Encodage_Page_Web _Encodage_Page_Web, [Optional, DefaultParameterValue(null)] string content_POST, [Optional, DefaultParameterValue(null)] string destination_finale, [Optional, DefaultParameterValue(null)] Stopwatch speedtimer, [Optional, DefaultParameterValue(null)] string md5_a_trouver, [Optional, DefaultParameterValue(20d)] double Timout_a_utiliser_seconde, [Optional, DefaultParameterValue(null)] object _fram_phttps_principale, [Optional, DefaultParameterValue(-1L)] ref long taille_fichier, [Optional, DefaultParameterValue(null)] ref string lbl_etat_avancement_resume, [Optional, DefaultParameterValue(false)] bool Pas_de_message)
        {

            return default;
        }

        public static string Download_tr_utf8_Detection(string Donnees)
        {
            return default;
        }

        public static bool Demande_Internet_URL_Teste_ERREUR_FORBIDDEN(ref string Donnees, bool Interdire_vide_egalement)
        {
            return true;
        }
        public static C_Internet_Resultat Demande_Internet_URL(string URL_a_utiliser, string Donnees_POST, bool Mode_invisible, double Timout_a_utiliser_seconde = 20)
        {
            return default;
        }

        public static string Decode_UTF8(string strUTFString)
        {
            return default;
        }
        public static System.Text.Encoding Detect_UTF8_File(string chemin_du_xml)
        {
            return default;
        }

        public static string Encode_UTF8(string strString)
        {
            return default;
        }

        private static byte[] StringToByteArray(string strString)
        {
            return default;
        }

        public static string RendreLisible_hexadecimaux_HTML_illisibles(string text)
        {
            return default;
        }
        public static string Internet_Filtre_URL_Dispatch_rensanor(string url)
        {
            return default;
        }
    }
    public static class Mdl_Fonction_Adresses
    {
        public static string Concatener_adresses(string _No_Voie, string _Type_Voie, string _Voie, string _Adresse1)
        {
            return default;
        }
    }
    public static class Mdl_Application
    {
        public static void Fermer_Application()
        {
        }
    }
    public class Lister_Variables_dans_Classe_Result
    {
        public string Nom_Champ;
        public string Value_Champ;
    }
    /// <summary>
    /// These helpers take the Type to inspect as an argument and resolve properties against it, so
    /// the objects passed alongside are expected to be instances of that type. Reading a property
    /// found on the Type from an object of an unrelated type makes reflection throw.
    /// </summary>
    public static class Mdl_Fonction_de_classes
    {
        public static void MiseAjoursChamps_Class(DataRow _dr, ref object variable_donnees_class_a_lister, Type classType)
        {
        }
        public static object MiseAjoursChamps_Class_fn(DataRow _dr, object variable_donnees_class_a_lister, Type classType)
        {
            return default;
        }
        public static object Dupliquer_classe(object class_a_lister, object class_vide_initialisee, Type classType, List<string> liste_balises_a_exclure = null)
        {
            return default;
        }
        public static object Copier_Champs_Class(object class_vide_initialisee, object class_a_lister, Type classType, List<string> liste_balises_a_exclure = null)
        {
            return default;
        }
        public static object Copier_Collection_Class(object new_variable_donnees, object variable_donnees_class_a_lister, Type classType)
        {
            return default;
        }
        public static object Copier_Champs_Array(object new_variable_donnees, object variable_donnees_class_a_lister, Type classType)
        {
            return default;
        }

        /// <summary>
        /// Every name in Table_a_charger must be a public property of classType. GetProperty
        /// returns null for an unknown name, and the PropertyType read that follows then throws.
        /// That happens after the optional clear, so the table is left empty. The table is changed
        /// in place, and the ref parameter is never reassigned.
        /// </summary>
        public static void Collection_de_classe_en_Datatable(ref DataTable dt, string[] Table_a_charger, object[] variable_donnees_class_a_lister, Type classType, bool vider_table = true, bool inserer_les_entetes = false)
        {
            // A column per property named, a row per object with its values; with the headers, the
            // first row holds the names and every column is text.
            if (vider_table) { dt.Rows.Clear(); dt.Columns.Clear(); }
            // When vider_table is false, columns already present keep their existing type.
            // Appended values must convert to that type, or the cell assignment throws an
            // ArgumentException.
            foreach (string nom in Table_a_charger)
            {
                Type type = classType.GetProperty(nom).PropertyType;
                // Nullable properties get their underlying type because a DataColumn cannot be
                // typed Nullable<T>. For example, an int? property gives an Int32 column, and a
                // null value is stored as DBNull. In header mode every column is string, so the
                // name row and the ToString values fit.
                if (!dt.Columns.Contains(nom))
                    dt.Columns.Add(nom, inserer_les_entetes ? typeof(string) : Nullable.GetUnderlyingType(type) ?? type);
            }
            // A string[] passed to Rows.Add is taken as the whole values array, so each name goes
            // into one column by position. The names sit under their own columns only when these
            // columns come first in the table, as they do after clearing. This row is added before
            // any data row, so it stays first.
            if (inserer_les_entetes) dt.Rows.Add(Table_a_charger);
            // An empty array leaves the columns, and the header row if any, with no data rows. A
            // null element makes GetValue throw because the properties read are instance
            // properties.
            foreach (object objet in variable_donnees_class_a_lister)
            {
                DataRow ligne = dt.NewRow();
                foreach (string nom in Table_a_charger)
                {
                    // The property is looked up again for each object and each name, so n objects
                    // with k names cost n×k lookups; for example, 100 objects with 5 names do 500.
                    object valeur = classType.GetProperty(nom).GetValue(objet, null);
                    // Null becomes DBNull, which is how DataRow cells hold missing values. In
                    // header mode the value's ToString fills the text column, so a DateTime, for
                    // example, is written in the current culture's format. Otherwise the value is
                    // stored as is and converted to the column type.
                    ligne[nom] = valeur == null ? DBNull.Value : inserer_les_entetes ? valeur.ToString() : valeur;
                }
                // The row stays detached until this Add. A cell assignment that throws therefore
                // leaves the failing object's row out of the table, while rows already added for
                // earlier objects remain.
                dt.Rows.Add(ligne);
            }
        }
        public static void Datatable_en_Collection_de_classe(DataTable dt, ref object[] new_variable_collection_class_a_lister, Type classType, bool vider_table = true)
        {
        }
        /// <summary>The names of the class's public properties, in the order they are declared.</summary>
        public static string[] Lister_Proprietes_dans_Classe(Type classType)
        {
            // Only public instance properties are returned; fields and static or non-public
            // properties are left out. The array can be passed straight as Table_a_charger, since
            // each name is resolved again there through GetProperty.
            return Array.ConvertAll(classType.GetProperties(System.Reflection.BindingFlags.Public | System.Reflection.BindingFlags.Instance), p => p.Name);
        }
        public static List<string> Lister_Proprietes_dans_Classe_listString(Type classType)
        {
            return default;
        }

        public static string Lister_Proprietes_dans_Classe_Value_Elt(object variable_donnees_class_a_lister, string champs_a_traiter, Type classType)
        {
            return default;
        }
        public static List<Lister_Variables_dans_Classe_Result> Lister_Variables_dans_Classe(Type type)
        {
            return default;
        }

        public static DataRow CloneRow(DataTable table, DataRow clonedRow)
        {
            return default;
        }

        public static string Creer_ClefComposantGeneriques(List<string> liste_clef_existantes, int nb_iteration = 0)
        {
            return default;
        }
        public static List<string> Liste_ClefComposant(object liste_of_class_class_a_lister, Type classType, string Nom_Champ_Clef_composant)
        {
            return default;
        }

        public static string[] Tableau_Des_Proprietes(Type classType)
        {
            return default;
        }

        public static string[] Tableau_Des_Types_Des_Proprietes(Type classType)
        {
            return default;
        }

    }
    public static class Mdl_couleurs_bases
    {
        /// <summary>
        /// These colour fields are static and writable, so assigning one changes the colour for
        /// every later reader. FromArgb with three components sets alpha to 255, so each colour is
        /// fully opaque.
        /// </summary>
        public static System.Drawing.Color Couleur_Bouton_Rose = System.Drawing.Color.FromArgb(255, 128, 128);
        public static System.Drawing.Color Couleur_Bouton_Rose_pale = System.Drawing.Color.FromArgb(255, 192, 192);
        public static System.Drawing.Color Couleur_Bouton_Vert_Pale = System.Drawing.Color.FromArgb(213, 244, 202);
    }
    public class C_Couleurs
    {
        public static System.Drawing.Color liste_des_couleurs(int index, int valeur_max = 7)
        {
            return default;
        }
    }
}
