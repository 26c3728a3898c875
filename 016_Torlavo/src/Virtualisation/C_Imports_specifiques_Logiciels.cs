/*
 * Exposes the names of import sources and tools as public static strings, each fetched from
 * C_Constants.GetString with its own numeric key when the class is first used.
 */
namespace Torlavo.Virtualisation
{
    public class C_Imports_specifiques_Logiciels
    {
        /// <summary>
        /// These fields are plain statics, not readonly or const, so any code can replace a label
        /// and every later reader then sees the new text.
        /// </summary>
        public static string OutilRegenerationDPE = C_Constants.GetString(688786);
        public static string ImportLogiciel = C_Constants.GetString(148642);
        public static string ImportLogicielDiagDossiers = C_Constants.GetString(148586);
        public static string ImportLogicielTORLAVOWeb = C_Constants.GetString(148846);

        public static string ImportLogicielDT = C_Constants.GetString(688830);
        public static string ImportLogicielFONDIS = C_Constants.GetString(688866);

        public static string ImportLogicielSAISAM = C_Constants.GetString(688910);
        public static string ImportLogicielANALYS = C_Constants.GetString(688954);
        public static string ImportLogicielITGA = C_Constants.GetString(688998);
        public static string ImportLogicielExcel = C_Constants.GetString(689038);
        public static string ImportLogicielExpertec = C_Constants.GetString(689080);

        /// <summary>
        /// Each initialiser runs only once, during type initialisation, so a different key takes
        /// effect only by editing the initialiser here.
        /// </summary>
        public static string ImportXMLStandard = C_Constants.GetString(689128);
        public static string Excel_Standard = C_Constants.GetString(689166);

        public static string France_DIAGNOSTICS_DPE = C_Constants.GetString(689208);
        public static string France_DIAGNOSTICS_DAPP = C_Constants.GetString(689252);

        public static string Importation_FentaLia = C_Constants.GetString(689298);
        public static string Importation_MesureEtControl = C_Constants.GetString(689340);
        public static string Importation_ANAPLOMB = C_Constants.GetString(689386);
        public static string Importation_Colombo = C_Constants.GetString(689418);
    }
}
