using System;
using System.Collections.Generic;
using Torlavo.Fonction_Communes;

// The quotation layer that the direct printing window (Frm_Impression_Directe.lanement_generation) calls, as
// plain holders. The quotation service holds no document, so a direct printing generates none. The main
// printing window does not go through it.
namespace Torlavo.lib.Impression
{
    internal static class Lib_Principal
    {
        /// <summary>The quotation being printed and the printing settings of the direct launch.</summary>
        internal static class Variables_Globales
        {
            internal static string G_Numero_Devis = "", G_ID_tarif_gen = "", G_Numero_Revision_Devis = "", G_Numero_Revision_GC = "";
            internal static int G_Id_dgdc_devis, G_Id_dgdm_devis, G_Indice_Doc, G_Numero_Version;
            internal static string PDFAttach = "", PDFAttachConfidentiel = "", G_Identifiant_Station_Courante = "";
        }

        /// <summary>The program runs on the desktop (not in the web mode of Main_impression_Web).</summary>
        internal static bool isDesktopClassic() => true;

        internal static string f_getHeureActuelle() => DateTime.Now.ToString("HH:mm:ss") + " ";

        internal static void writeLine(string _texte) => Mdl_Debug.Ajouter_log_dans_fichier_mode_debug_txt(_texte);
    }

    internal static class Logger
    {
        internal static void LogException(Exception ex) => Mdl_Debug.Message_erreur(ex.Message, ex);
    }

    internal static class UnsafeNativeMethods
    {
        /// <summary>Windows' foreground call; there is no such call here, the caller's Activate does the work.</summary>
        internal static bool SetForegroundWindow(ref IntPtr _hWnd) => false;
    }

    /// <summary>The quotation document being generated, with its application (the word processor).</summary>
    internal static class Cls_tap
    {
        internal class TextBox
        {
            internal string Text = "";
        }

        internal static class Application
        {
            internal static C_Document_Devis ActiveDocument = new C_Document_Devis();
        }
    }

    internal class C_Document_Devis
    {
        private readonly Dictionary<string, string> _variables = new Dictionary<string, string>();
        internal int Quantite;
        internal string Titre_Feuille = "";

        internal string BuiltInDocumentProperties(string _nom) => "";

        internal C_Variable_Document Variables(string _nom) => new C_Variable_Document(_variables.TryGetValue(_nom, out string v) ? v : "");
    }

    internal class C_Variable_Document
    {
        private readonly string _valeur;
        internal C_Variable_Document(string _v) { _valeur = _v; }
        internal string Value() => _valeur;
    }

    /// <summary>A document (tab) of a quotation: its key, menu and content.</summary>
    internal class DalMetierDevis
    {
        internal string Nom, Clef, gestion_menus = "";
        internal int Versionning;
        internal bool bAddOngletAlaFin;

        internal DalMetierDevis(string _nom, string _clef, int _version)
        {
            Nom = _nom; Clef = _clef; Versionning = _version;
        }

        internal void Recherche_info_Contenu_forcont(string _contenu, int _version, object _filtre) { }

        internal void Chargement_Information_Contenu_plan() { }
    }

    internal class C_Liste_Devis
    {
        private readonly List<DalMetierDevis> _documents = new List<DalMetierDevis>();
        internal IEnumerable<DalMetierDevis> AllDocuments() => _documents;
        internal void Ajouter(DalMetierDevis _document) => _documents.Add(_document);
    }

    internal class C_Service_Devis
    {
        internal readonly C_Liste_Devis DevisList = new C_Liste_Devis();
        internal void CreationDesVariablesDuDevis(string _numero_devis) { }
        internal void CreationDuDevis(int _id_dgdc, int _id_dgdm, int _indice) { }
        internal void GenerationDesDocuments(string _clef, bool _definitif, int _version, int _quantite, bool _bureau, bool _independant) { }
    }

    internal class C_Service_Documents
    {
        internal void Open_Document(C_Document_Devis _document) { }
    }

    internal class ServicesListes
    {
        internal static readonly ServicesListes Instance = new ServicesListes();
        internal readonly C_Service_Devis DevisService = new C_Service_Devis();
        internal readonly C_Service_Documents OpenDocumentsService = new C_Service_Documents();
    }

    internal static class C_Globales
    {
        internal static List<string> ListesStylesUtilises = new List<string>();
        internal static List<C_Document_Devis> ListesDocumentsUtilises = new List<C_Document_Devis>();
    }

    internal static class C_Menu
    {
        internal static void Ajouter_Documents_aux_listes(DalMetierDevis _document) => ServicesListes.Instance.DevisService.DevisList.Ajouter(_document);
    }

    internal static class Fonction_Presentation
    {
        internal static void Sauvegarde_Images_et_contenu(string _devis, string _revision, string _tarif, string _prefixe, string _suffixe, string _titre, bool _images, bool _contenu) { }
    }
}
