// What C_Parametres_Cloud reads besides its own fields: the translated labels, the local settings file,
// its log and the XML of the cloud settings.
using System;
using System.IO;
using System.Xml;
using Torlavo.Fonction_Communes;

namespace Torlavo.Virtualisation
{
    internal static class Variables
    {
        /// <summary>The program's texts; there is no translation table, so a text is its key.</summary>
        internal static readonly C_Traduction_Chaines traduction = new C_Traduction_Chaines();

        /// <summary>The local folder of the program's settings: its data folder.</summary>
        internal static string CheminDossierLocal => Mdp_Environnement_Logiciel.Ref_Variables_programme.Repertoire_Programme_Diag ?? "";

        internal const string Fichier_Ini_Local = "Parametres_logiciel.ini";

        /// <summary>The invoice in hand, whose dossier and establishment an external module is run on (Frm_Modif_Missions_Suppl_Liste).</summary>
        internal static readonly C_E_Facture E_Facture = new C_E_Facture();

        /// <summary>The number of the user of the program.</summary>
        internal static int User_id;
    }

    /// <summary>The invoice in hand: the numbers of its dossier and of its establishment.</summary>
    internal class C_E_Facture
    {
        internal long _Ptr_E_dossier;
        internal long _Ptr_E_etablissement;
    }

    internal class C_Traduction_Chaines
    {
        internal string Traduction_Chaine(string clef) => clef;
    }

    /// <summary>The program's trace: the debug log of Mdl_Debug.</summary>
    internal static class Logger4
    {
        internal static void Log(string fichier, string message, string categorie, string detail)
        {
            Mdl_Debug.Ajouter_log_dans_fichier_mode_debug_txt(fichier + " " + message + " [" + categorie + "] " + detail);
        }
    }

    internal static class Functions
    {
        /// <summary>The value of a key of a section of an INI file ("[Section]", "Clef=valeur"); the default when there is none.</summary>
        internal static string MyGetINIFile_String(string dossier, string fichier, string section, string clef, string defaut)
        {
            string chemin = Path.Combine(dossier ?? "", fichier);
            if (!File.Exists(chemin))
                return defaut;
            string courante = null;
            foreach (string brute in File.ReadAllLines(chemin))
            {
                string ligne = brute.Trim();
                if (ligne.StartsWith("[") && ligne.EndsWith("]"))
                    courante = ligne.Substring(1, ligne.Length - 2).Trim();
                else if (string.Equals(courante, section, StringComparison.OrdinalIgnoreCase) && ligne.Contains("="))
                {
                    int egal = ligne.IndexOf('=');
                    if (string.Equals(ligne.Substring(0, egal).Trim(), clef, StringComparison.OrdinalIgnoreCase))
                        return ligne.Substring(egal + 1).Trim();
                }
            }
            return defaut;
        }

        /// <summary>The text of the first element that the path (prefix + name) finds in the XML; "Error" when none or when the XML cannot be read.</summary>
        internal static string Q_Donne_xml_XPath(string prefixe, string xml, string nom_balise)
        {
            try
            {
                var document = new XmlDocument();
                document.LoadXml(xml);
                XmlNode noeud = document.SelectSingleNode(prefixe + nom_balise);
                return noeud == null ? "Error" : noeud.InnerText;
            }
            catch (XmlException)
            {
                return "Error";
            }
        }

        /// <summary>The whole number a text holds, 0 when it holds none.</summary>
        internal static int MyAsInteger(this string texte) => int.TryParse(texte?.Trim(), out int n) ? n : 0;
    }
}
