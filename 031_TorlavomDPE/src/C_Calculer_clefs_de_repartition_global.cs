/*
 * Holds global totals for distribution keys as a mutable record: two key totals, each paired with
 * a conformity flag, plus an apartment count, a surface total and a remarks string. No member
 * computes or checks anything, and each flag is stored apart from its total, so setting one never
 * updates the other.
 */
using System.Runtime.CompilerServices;

namespace Torlavo.mDPE
{
    class C_Calculer_clefs_de_repartition_global
    {
        private double _total_Clef_Besoin_en_ECS;
        private bool _total_Clef_Besoin_en_ECS_conforme;
        private double _total_Clef_Besoin_en_chauffage;
        private bool _total_Clef_Besoin_en_chauffage_conforme;
        /// <summary>
        /// Stored as a double rather than an int, so a fractional count is kept exactly as
        /// assigned.
        /// </summary>
        private double _total_nb_appart;
        private double _total_surface;
        /// <summary>
        /// Starts null until assigned, not as an empty string.
        /// </summary>
        private string _remarques_consigne;

        public double total_Clef_Besoin_en_ECS { get => _total_Clef_Besoin_en_ECS; set => _total_Clef_Besoin_en_ECS = value; }
        public bool total_Clef_Besoin_en_ECS_conforme { get => _total_Clef_Besoin_en_ECS_conforme; set => _total_Clef_Besoin_en_ECS_conforme = value; }
        public double total_Clef_Besoin_en_chauffage { get => _total_Clef_Besoin_en_chauffage; set => _total_Clef_Besoin_en_chauffage = value; }
        public bool total_Clef_Besoin_en_chauffage_conforme { get => _total_Clef_Besoin_en_chauffage_conforme; set => _total_Clef_Besoin_en_chauffage_conforme = value; }
        public double total_nb_appart { get => _total_nb_appart; set => _total_nb_appart = value; }
        public double total_surface { get => _total_surface; set => _total_surface = value; }
        public string remarques_consigne { get => _remarques_consigne; set => _remarques_consigne = value; }
    }
}
