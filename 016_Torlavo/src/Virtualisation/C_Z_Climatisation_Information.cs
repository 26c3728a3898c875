/*
 * Holds thirteen text values for one record, each in a private field that starts empty, behind a
 * property that reads and writes it directly, with no logic linking them.
 */
using System.Data.OleDb;

namespace Torlavo.Virtualisation
{
    public class C_Z_Climatisation_Information
    {
        private string _ClefComposantBatiment = "";
        /// <summary>
        /// The two date fields are plain strings, so no date format is checked or converted here.
        /// An unset date reads back as an empty string.
        /// </summary>
        private string _DateInspection = "";
        private string _DateInstallation = "";
        private string _Description = "";
        private string _DocumentationNonDisponible = "";
        /// <summary>
        /// VerificationsCheck and DocumentationNonDisponible are text, not booleans, so whatever
        /// representation the caller writes is kept verbatim.
        /// </summary>
        private string _VerificationsCheck = "";
        private string _NomInstallateur = "";
        private string _EstimationPuissance = "";
        private string _FrequenceRemplacementFiltre = "";
        private string _TypeVentilateur = "";
        private string _ModeRegulationVitesse = "";
        private string _EvaluationDecoupage = "";
        private string _EvaluationMoyens = "";

        /// <summary>
        /// Setters store the value unchanged, including null, and getters return it without
        /// substitution.
        /// </summary>
        public string ClefComposantBatiment { get => _ClefComposantBatiment; set => _ClefComposantBatiment = value; }
        public string DateInspection { get => _DateInspection; set => _DateInspection = value; }
        public string DateInstallation { get => _DateInstallation; set => _DateInstallation = value; }
        public string Description { get => _Description; set => _Description = value; }
        public string DocumentationNonDisponible { get => _DocumentationNonDisponible; set => _DocumentationNonDisponible = value; }
        public string VerificationsCheck { get => _VerificationsCheck; set => _VerificationsCheck = value; }
        public string NomInstallateur { get => _NomInstallateur; set => _NomInstallateur = value; }
        public string EstimationPuissance { get => _EstimationPuissance; set => _EstimationPuissance = value; }
        public string FrequenceRemplacementFiltre { get => _FrequenceRemplacementFiltre; set => _FrequenceRemplacementFiltre = value; }
        public string TypeVentilateur { get => _TypeVentilateur; set => _TypeVentilateur = value; }
        public string ModeRegulationVitesse { get => _ModeRegulationVitesse; set => _ModeRegulationVitesse = value; }
        public string EvaluationDecoupage { get => _EvaluationDecoupage; set => _EvaluationDecoupage = value; }
        public string EvaluationMoyens { get => _EvaluationMoyens; set => _EvaluationMoyens = value; }
    }
}
