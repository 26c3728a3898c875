/*
 * Carries the general data of one strategy record as a flat set of string properties, each reading
 * and writing its own private field with no validation, parsing or cross-checks between them. The
 * constructor assigns nothing, so every property is null until it is set.
 */
namespace Torlavo.Virtualisation
{
    public class C_Z_Amiante_Empouss_General
    {
        public C_Z_Amiante_Empouss_General()
        {}
        public string ClefComposant { get => _ClefComposant; set => _ClefComposant = value; }
        public string NomStrat { get => _NomStrat; set => _NomStrat = value; }
        /// <summary>
        /// The date, and the counts and flow further down, are held as text rather than as dates or
        /// numbers, so any string is accepted and no format is enforced; any parsing is left to the
        /// code that reads them.
        /// </summary>
        public string DateStrat { get => _DateStrat; set => _DateStrat = value; }
        public string ValideurStrat { get => _ValideurStrat; set => _ValideurStrat = value; }
        public string SuppleantStrat { get => _SuppleantStrat; set => _SuppleantStrat = value; }
        public string NombreLabo { get => _NombreLabo; set => _NombreLabo = value; }
        public string DebitGES { get => _DebitGES; set => _DebitGES = value; }
        public string LaboratoireNom { get => _LaboratoireNom; set => _LaboratoireNom = value; }
        public string LaboratoireCOFRAQ { get => _LaboratoireCOFRAQ; set => _LaboratoireCOFRAQ = value; }
        public string LaboratoireAdresseLabo { get => _LaboratoireAdresseLabo; set => _LaboratoireAdresseLabo = value; }
        public string LaboratoireCPVille { get => _LaboratoireCPVille; set => _LaboratoireCPVille = value; }
        /// <summary>
        /// A second laboratory block mirrors the four fields above, and nothing here ties it to
        /// NombreLabo, so these fields stay null unless they are set separately.
        /// </summary>
        public string LaboratoireNom2 { get => _LaboratoireNom2; set => _LaboratoireNom2 = value; }
        public string LaboratoireCOFRAQ2 { get => _LaboratoireCOFRAQ2; set => _LaboratoireCOFRAQ2 = value; }
        public string LaboratoireAdresseLabo2 { get => _LaboratoireAdresseLabo2; set => _LaboratoireAdresseLabo2 = value; }
        public string LaboratoireCPVille2 { get => _LaboratoireCPVille2; set => _LaboratoireCPVille2 = value; }
        public string AnalyseDocObs { get => _AnalyseDocObs; set => _AnalyseDocObs = value; }
        public string EcartNorme { get => _EcartNorme; set => _EcartNorme = value; }
        /// <summary>
        /// NomStrategie has its own field, apart from NomStrat, so writing one leaves the other as
        /// it was.
        /// </summary>
        public string NomStrategie { get => _NomStrategie; set => _NomStrategie = value; }
        public string VersionStrategie { get => _VersionStrategie; set => _VersionStrategie = value; }
        public string DescriptionTvx { get => _DescriptionTvx; set => _DescriptionTvx = value; }
        public string Conclusion { get => _Conclusion; set => _Conclusion = value; }
        /// <summary>
        /// These check and flag values are plain strings rather than booleans, so the spellings
        /// that count as set or unset are decided by the code that writes and reads them.
        /// </summary>
        public string Ecart_check { get => _Ecart_check; set => _Ecart_check = value; }
        public string MDP { get => _MDP; set => _MDP = value; }
        /// <summary>
        /// COFRAC is stored on its own, independent of LaboratoireCOFRAQ and LaboratoireCOFRAQ2.
        /// </summary>
        public string COFRAC { get => _COFRAC; set => _COFRAC = value; }
        public string HorsNorme { get => _HorsNorme; set => _HorsNorme = value; }
        public string HorsReglementation { get => _HorsReglementation; set => _HorsReglementation = value; }

        private string _ClefComposant;
        private string _NomStrat;
        private string _DateStrat;
        private string _ValideurStrat;
        private string _SuppleantStrat;
        private string _NombreLabo;
        private string _DebitGES;
        private string _LaboratoireNom;
        private string _LaboratoireCOFRAQ;
        private string _LaboratoireAdresseLabo;
        private string _LaboratoireCPVille;
        private string _LaboratoireNom2;
        private string _LaboratoireCOFRAQ2;
        private string _LaboratoireAdresseLabo2;
        private string _LaboratoireCPVille2;
        private string _AnalyseDocObs;
        private string _EcartNorme;
        private string _NomStrategie;
        private string _VersionStrategie;
        private string _DescriptionTvx;
        private string _Conclusion;
        private string _Ecart_check;
        private string _MDP;
        private string _COFRAC;
        private string _HorsNorme;
        private string _HorsReglementation;
    }
}
