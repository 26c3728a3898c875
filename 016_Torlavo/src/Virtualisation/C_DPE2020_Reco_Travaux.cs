/*
 * Carries one recommended work item: a composant key, several text fields and a numeric Cout.
 * enum_lot_travaux_id maps the composant string to an integer by exact, case-sensitive match
 * against eleven fixed keys, giving 1 to 11, and gives 0 for anything else.
 */
namespace Torlavo.Virtualisation
{
    public class C_DPE2020_Reco_Travaux
    {
        string _composant;

        public string composant { get => _composant; set => _composant = value; }

        /// <summary>
        /// For example, composant "Reco_Travaux_ECS" gives 7, while "reco_travaux_ecs" gives 0
        /// because the switch compares exact strings.
        /// </summary>
        public int enum_lot_travaux_id()
        {
            switch (composant)
            {
                case "Reco_Travaux_Isolation_Mur":
                    return 1;
                case "Reco_Travaux_Isolation_Plafond":
                    return 2;
                case "Reco_Travaux_Isolation_Plancher":
                    return 3;
                case "Reco_Travaux_Menuiseries":
                    return 4;
                case "Reco_Travaux_Ventilation":
                    return 5;
                case "Reco_Travaux_Chauffage":
                    return 6;
                case "Reco_Travaux_ECS":
                    return 7;
                case "Reco_Travaux_Climatisation":
                    return 8;
                case "Reco_Travaux_Education":
                    return 9;
                case "Reco_Travaux_Optimisation":
                    return 10;
                case "Reco_Travaux_Photovoltaique":
                    return 11;

            }
            // Reached for a null, empty or unknown composant, so callers must read 0 as "no
            // match".
            return 0;
        }



        string _Description;

        public string Description { get => _Description; set => _Description = value; }

        string _Warnings;
        public string Warnings { get => _Warnings; set => _Warnings = value; }

        string _DescriptionCourte;

        public string DescriptionCourte { get => _DescriptionCourte; set => _DescriptionCourte = value; }

        string _Performance;

        public string Performance { get => _Performance; set => _Performance = value; }

        /// <summary>
        /// The only numeric field, so it defaults to 0 rather than null when never set.
        /// </summary>
        double _Cout;
        public double Cout { get => _Cout; set => _Cout = value; }

        /// <summary>
        /// Held as text beside Cout; nothing in this class keeps the two in step.
        /// </summary>
        string _RecoERECout;

        public string RecoERECout { get => _RecoERECout; set => _RecoERECout = value; }
    }
}
