/*
 * Holds string keys that name the import routes: a software import, two diagnostic Excel formats,
 * a standard Excel layout and four named importers. Every value except ImportLogiciels
 * ("Import_Logiciels") is the same as its field name.
 */
namespace Torlavo.Virtualisation
{
    public class C_Imports_specifiques
    {
        public static string ImportLogiciels = "Import_Logiciels";

        public static string Excel_France_DIAGNOSTICS_DPE = "Excel_France_DIAGNOSTICS_DPE";
        public static string Excel_France_DIAGNOSTICS_DAPP = "Excel_France_DIAGNOSTICS_DAPP";
        public static string Excel_Standard = "Excel_Standard";

        public static string Importation_FentaLia = "Importation_FentaLia";
        public static string Importation_MesureEtControl = "Importation_MesureEtControl";
        public static string Importation_ANAPLOMB = "Importation_ANAPLOMB";
        public static string Importation_Colombo = "Importation_Colombo";
    }
}
