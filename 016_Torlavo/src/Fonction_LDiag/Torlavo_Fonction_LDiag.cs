/*
 * Groups helper types for Torlavo.Fonction_LDiag: response holders for a DPE QR-code request,
 * static feature and link lookups, form and licence list records, control-tree helpers, Carrez
 * measurement rows, an OCR model store and chart export routines. As written, each property getter
 * returns a fixed value (null, or true for the booleans), and each setter discards the value it is
 * given. Each method either does nothing or returns a constant: true, or null for the string,
 * object and nullable results. None of the types call one another, so no call order or shared
 * state links them.
 */
using System;
using System.Collections.Generic;
using System.Runtime.CompilerServices;
using System.Windows.Forms;

namespace Torlavo.Fonction_LDiag
{
    #region Classes_DPE_Envoie_ADEME

    /// <summary>
    /// Top-level response for a QR-code retrieval. Success reads as true, and Data, Error and
    /// Message read as null whatever is assigned, so a null check on Data always finds it empty.
    /// </summary>
    public class C_Reponse_RecupererDpeQrCode
    {
        private bool _Success;
        private C_Reponse_RecupererDpeQrCodeData _Data;
        private string _Error;
        private string _Message;

        public bool Success { get => true; set { } }

        public C_Reponse_RecupererDpeQrCodeData Data { get => null; set { } }
        public string Error { get => null; set { } }
        public string Message { get => null; set { } }
    }

    /// <summary>
    /// Payload record holding the QR code as a base64 string, a number and a size, all kept as
    /// strings; each getter returns null regardless of what was set.
    /// </summary>
    public class C_Reponse_RecupererDpeQrCodeData
    {
        private string _QrCode_base64;
        private string _Numero_dpe;
        private string _Taille;

        public string QrCode_base64 { get => null; set { } }

        public string Numero_dpe { get => null; set { } }
        
        public string Taille { get => null; set { } }
    }

    #endregion

    #region Classe_Fonctionnalités_ETorlavo

    /// <summary>
    /// Static feature-grant queries. Le_3PT_est_accorde, Le_3PT_est_accessible,
    /// Le_dossier_a_deja_un_3PT and Est_accordee return true for any argument, including null. The
    /// two _apres_lecture variants return null from their bool? result, which is neither true nor
    /// false.
    /// </summary>
    public class C_Fonctionnalites_ETorlavo
    {
        private static EventHandler Fonctionnalites_ModifieesEvent;

        /// <summary>
        /// The add and remove accessors are empty, so attached handlers are not stored and nothing
        /// is ever raised through this event.
        /// </summary>
        public static event EventHandler Fonctionnalites_Modifiees
        {
            add { }
            remove { }
        }

        private static readonly TimeSpan Delai_avant_nouvelle_tentative;
        private static readonly object _verrou = new object();
        private static string[] _accordees;
        private static bool _lecture_en_cours;
        private static DateTime _derniere_tentative = DateTime.MinValue;

        public static bool Le_3PT_est_accorde()
        {
            return true;
        }

        public static bool? Le_3PT_est_accorde_apres_lecture()
        {
            return null;
        }

        public static bool Le_3PT_est_accessible()
        {
            return true;
        }

        public static bool Le_dossier_a_deja_un_3PT()
        {
            return true;
        }

        public static bool Est_accordee(string _fonctionnalite)
        {
            return true;
        }

        public static bool? Est_accordee_apres_lecture(string _fonctionnalite)
        {
            return null;
        }

        private static string[] Accordees_connues()
        {
            return null;
        }

        private static void Lire_en_arriere_plan()
        {
        }

        private static Torlavo.ExtensionsBasiques.Pppt.ClientV5 Client_du_poste()
        {
            return null;
        }

        private static string[] Lire(Torlavo.ExtensionsBasiques.Pppt.ClientV5 _client)
        {
            return null;
        }
    }

    #endregion

    #region Classe_LIEN_ETorlavo

    /// <summary>
    /// Static link lookups: Lien, Origine, Licence_du_poste and Lien_de_l_environnement each return
    /// null for every input, including any environment string.
    /// </summary>
    public class C_Lien_ETorlavo
    {
        private static readonly object _verrou = new object();
        private static string _lien;

        public static string Lien()
        {
            return null;
        }

        public static string Origine()
        {
            return null;
        }

        internal static Torlavo.ExtensionsBasiques.Pppt.LicencePoste Licence_du_poste()
        {
            return null;
        }

        private static string Lien_de_l_environnement(string _environnement)
        {
            return null;
        }
    }
    #endregion

    #region Classe_Liste_des_Modules_Formulaires

    /// <summary>
    /// Row pairing a Windows Forms form with a name and two flags. Formulaire and Name read as
    /// null, and both flags read as true.
    /// </summary>
    public class C_Liste_des_modules_Formulaires
    {
        private System.Windows.Forms.Form _Formulaire;
        private string _Name;
        private bool _Formulaire_Sauvegarde;
        private bool _Formulaire_Charge;

        public Form Formulaire { get => null; set { } }
        public string Name { get => null; set { } }
        public bool Formulaire_Sauvegarde { get => true; set { } }
        public bool Formulaire_Charge { get => true; set { } }
    }
    #endregion
    #region Classe_Liste_Licences

    /// <summary>
    /// Static holder of a licence list. Both list properties return null, and the creation,
    /// analysis, save and initialisation methods have empty bodies, so calling them in any order
    /// leaves nothing changed.
    /// </summary>
    public class Liste_Liste_Licences
    {
        private static List<C_Liste_Licences> _Liste_num_Series;
        private static string _mdp_licenecs = "MOT_DE_PASSE_LICENCES";

        internal static string Get_Liste_Liste_num_Series_Pour_activation()
        {
            return null;
        }

        internal static void Creer_Liste_Liste_num_Series() { }

        internal static void Analyser_num_serie_lies(Boolean Activer_licences_suppl) { }

        internal static void Analyser_num_serie_complementaires(Boolean Activer_licences_suppl) { }

        internal static void Sauvegarder_Liste_num_Series(Boolean Activer_licences_suppl) { }

        public static void Initialisation() { }

        internal static List<C_Liste_Licences> Liste_num_Series { get => null; set { } }
        internal static List<C_Liste_Licences> Liste_num_Series_SansCreation { get => null; set { } }
    }

    /// <summary>
    /// One licence entry with its number, modules, possible modules, due-date updates, activation
    /// key and optional activation, all as strings whose getters return null.
    /// </summary>
    public class C_Liste_Licences
    {
        private string _Num_Licence;
        private string _Modules;
        private string _Modules_possibles;
        private string _MAJ_Dates_Echeance;
        private string _Clef_Activation;
        private string _Activation_optionnelle;
        public String Num_Licence { get => null; set { } }
        public String Modules { get => null; set { } }
        public String Modules_possibles { get => null; set { } }
        public String MAJ_Dates_Echeance { get => null; set { } }
        public String Clef_Activation { get => null; set { } }
        public String Activation_optionnelle { get => null; set { } }
    }
    #endregion

    #region Classe_programmation_fonctions

    /// <summary>
    /// Helpers that take a Control; all four method bodies are empty, so passing null or a deep
    /// control tree has no effect and the static counter stays at its initial zero.
    /// </summary>
    public class C_programmation_fonctions
    {
        private static string _txt_temp_Tableau = "";
        private static int Init_Nb_composants = 0;

        public static void Fonction_Creation_fonction_DMD_Ouverture_ClavierVisuel(Control cc)
        {
        }

        public static void Fonction_Creation_fonction_DMD_Ouverture_ClavierVisuel_tr(System.Windows.Forms.Control cc, string partie_apres_control, string separateur)
        {
        }
        public static void Fonction_Compter_Nb_composants(Control cc)
        {
        }
        private static void Compter_Nb_composants(Control cc)
        {
        }
    }
    #endregion
    #region Classe_Z_Carrez_Triangulation_Mesures
    /// <summary>
    /// Measurement row linking a component key and its parent key to a segment name, measure,
    /// surface, location and scale flag, all held as strings; each getter returns null.
    /// </summary>
    public class C_Z_Carrez_Triangulation_Mesures
    {
        private String _ClefComposantParent;
        private String _ClefComposant;
        private String _NomSegment;
        private String _Mesure;
        private String _Surface;
        private String _Localisation;
        private String _Is_ALEchelle;
        public string ClefComposantParent { get => null; set { } }
        public string ClefComposant { get => null; set { } }
        public string NomSegment { get => null; set { } }
        public string Mesure { get => null; set { } }
        public string Surface { get => null; set { } }
        public string Localisation { get => null; set { } }
        public string Is_ALEchelle { get => null; set { } }
    }
    #endregion
    #region Classe_XML_Correspondance_attributs_to_lettre

    public partial class C_OCR
    {
        /// <summary>
        /// Model tables for the OCR matcher: X and Y coordinate arrays, a count per model and a
        /// label array, with NbMod starting at zero. ResetMod, AddModele, ChargeFromFile and
        /// SaveToFile have empty bodies, and ModCompare returns null for any input.
        /// </summary>
        private float[,] modX;
        private float[,] modY;
        private int[] modN;
        private string[] ValM;
        private int NbMod = 0;

        public void ResetMod()
        {
        }

        public void AddModele(ref float[] TabX, ref float[] TabY, ref int MaxN, ref string CH)
        {
        }

        public string ModCompare(ref float[] TabX, ref float[] TabY, ref float MaxN)
        {
            return null;
        }

        /// <summary>
        /// NoOptimization and NoInlining stop the JIT from optimizing or inlining this method, so
        /// it keeps its own frame in stack traces; SaveToFile carries the same attribute.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoOptimization | MethodImplOptions.NoInlining)]
        public void ChargeFromFile(string FileName)
        {
        }

        [MethodImpl(MethodImplOptions.NoOptimization | MethodImplOptions.NoInlining)]
        public void SaveToFile(string FileName)
        {
        }

    } // CLASSE
    #endregion
    #region Classe_Windows_Graphiques

    /// <summary>
    /// Chart and picture-box helpers for saving, copying to the clipboard, searching for an image
    /// and plotting. Every method body is empty except Chercher_Image, which returns null for any
    /// directory.
    /// </summary>
    public class C_Windows_Graphiques
    {
        public static void Enregistrer_chart(System.Windows.Forms.DataVisualization.Charting.Chart _Chart1)
        {

        }

        public static void Enregistrer_chart_Direct(System.Windows.Forms.DataVisualization.Charting.Chart _Chart1, string chemin, System.Drawing.Imaging.ImageFormat format)
        {

        }

        public static string Chercher_Image(string Repertoire)
        {
            return null;
        }

        public static void Copier_presse_papier_image(System.Windows.Forms.DataVisualization.Charting.Chart _Chart1)
        {

        }

        public static void Copier_presse_papier_image(System.Windows.Forms.PictureBox _Chart1)
        {

        }

        public static void Enregistrer_chart(System.Windows.Forms.PictureBox _Chart1)
        {

        }

        public static void Tracer_graphique(System.Windows.Forms.DataVisualization.Charting.Chart _Chart1, Fonction_Communes.C_Tracer_graphique_resultat[] _liste_a_tracer)
        {

        }
    }
    #endregion
}
