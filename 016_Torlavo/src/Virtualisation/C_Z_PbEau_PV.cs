/*
 * Carries six string properties for one record, id_classement_champs, Clef_composant, Plan,
 * Repertoire_plan, Acces_relatif_plan and Legende, with no checks or logic.
 */
namespace Torlavo.Virtualisation
{
    public class C_Z_PbEau_PV
    {
        public C_Z_PbEau_PV()
        {
        }

        public C_Z_PbEau_PV(C_Z_PbEau_PV _C_General_Amiante_Analyses)
        {
        }

        private string _id_classement_champs;
        private string _Clef_composant;
        private string _Plan;
        private string _Repertoire_plan;
        private string _Acces_relatif_plan;
        private string _Legende;

        public string id_classement_champs { get; set; }

        public string Plan { get; set; }

        public string Clef_composant { get; set; }

        /// <summary>
        /// These are plain strings, and nothing here joins, normalises or validates them as paths.
        /// </summary>
        public string Repertoire_plan { get; set; }

        public string Acces_relatif_plan { get; set; }

        public string Legende { get; set; }
    }
}
