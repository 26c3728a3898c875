// What DpeHistorization uses from the DPE batch tool and its forms:
// - CommunForm.HandleException: an error of a step goes to the program's error log (Mdl_Debug);
// - Program.batch: the program runs without windows (off: the suite runs with its windows);
// - Configuration / Constants.DirectoryCtrl: the folders of the DPE files: the common folder is the
//   program's data folder, the ADEME XML sit in its "ademe_pur_xml" sub-folder as "ademe_<reference>.xml"
//   (and its other extensions), the history in its "historisation" sub-folder, one archive a day.
// - a zone's Reference (the name of its ADEME files) is its key (Clef).
// DpeForm and XmlBrowsing hold nothing that the file uses (it imports them with `using static`).
using Torlavo.Fonction_Communes;

namespace Torlavo.Controles
{
    public static class CommunForm
    {
        public static void HandleException(string methode, string details, string message, bool batch) =>
            Mdl_Debug.Message_erreur(methode + " : " + message + " " + details, null, 0, !batch);
    }

    public static class DpeForm { }
}

namespace Torlavo.Browsing
{
    public static class XmlBrowsing { }
}

namespace Torlavo.BatchMode
{
    public static class Program
    {
        public static bool batch = false;
    }

    public class DirectoryCtrl
    {
        public string commonFolder = "commonFolder";
        public string ademe_pur_xml = "ademe_pur_xml";
        public string ademeFilePrefix = "ademe_";
        public string[] fileExtensionsWithHardCodedPath = { ".xml", ".pdf" };
        public string suffixDrfGedGosForDpe_FullName = "_historisation_dpe.zip";
    }

    public static class Constants
    {
        public static readonly DirectoryCtrl DirectoryCtrl = new DirectoryCtrl();
    }

    public static class Configuration
    {
        /// <summary>The value of a setting of the DPE folders: the common folder is the program's data folder.</summary>
        public static string GetParameterValue(string nom) =>
            nom == Constants.DirectoryCtrl.commonFolder ? Mdp_Environnement_Logiciel.Ref_Variables_programme.Repertoire_Programme_Diag + "\\" : "";

        public static string historizationDir(DirectoryCtrl dossiers) => GetParameterValue(dossiers.commonFolder) + "historisation";
    }
}

namespace Torlavo.Historization
{
    internal static class C_Z_DPE_2020_Zones_homogenes_Reference
    {
        /// <summary>The reference that names a zone's ADEME files: its key.</summary>
        extension(Torlavo.Virtualisation.C_Z_DPE_2020_Zones_homogenes zone)
        {
            internal string Reference => zone.Clef;
        }
    }
}
