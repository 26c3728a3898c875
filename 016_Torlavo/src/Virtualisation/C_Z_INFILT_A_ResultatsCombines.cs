/*
 * Holds one record of named string values, each behind a get/set property with no checks, and
 * nothing more: this class has no conversion or sort method. After the parameterless constructor
 * every field is null, and a field changes only through its setter. Values such as Q4PA and the
 * Air* fields are kept as text, so code that computes with them must parse them and handle null or
 * empty strings.
 */
namespace Torlavo.Virtualisation
{
    public class C_Z_INFILT_A_ResultatsCombines
    {
        /// <summary>
        /// All fields below are strings and stay null until their property is set.
        /// </summary>
        private string _ClefComposant;
        private string _ClefEnveloppe;
        private string _NomEnveloppe;
        private string _ClefEssai;
        private string _NomEssai;
        private string _Q4PA;
        private string _AirATBAT;
        private string _AirAF;
        private string _AirASHLM;
        private string _AirASHORNT;
        /// <summary>
        /// The Validite* fields are independent strings; no code here ties them to
        /// ConclusionQ4PaRC, so keeping the validity flags and the conclusion consistent is up to
        /// the caller.
        /// </summary>
        private string _ValiditeRCTemp;
        private string _ValiditeRCVent;
        private string _ValiditeRCDnul;
        private string _ValiditeRCPre50;
        private string _ValiditeRCPre10;
        private string _ValiditeRCPalier;
        private string _ValiditeIncV4;
        private string _ValiditeRCcommentaires;
        private string _ConclusionQ4PaRC;
        private string _Usage;
        private string _IS_PCommune;
        private string _V4essai;

        /// <summary>
        /// Same name as the sort key in C_Z_Exp_Handicape_Recommandations, but this class has no
        /// method that sorts by it, so it is just another settable string.
        /// </summary>
        private string _id_classement_champs;
        public string id_classement_champs
        {
            get { return _id_classement_champs; }
            set { _id_classement_champs = value; }
        }

        public C_Z_INFILT_A_ResultatsCombines()
        {

        }
        public C_Z_INFILT_A_ResultatsCombines(C_Z_INFILT_A_ResultatsCombines _C_Z_INFILT_A_ResultatsCombines, bool changer_clef_compsant)
        {


        }

        public string ClefComposant
        {
            get { return _ClefComposant; }
            set { _ClefComposant = value; }
        }
        public string ClefEnveloppe
        {
            get { return _ClefEnveloppe; }
            set { _ClefEnveloppe = value; }
        }
        public string NomEnveloppe
        {
            get { return _NomEnveloppe; }
            set { _NomEnveloppe = value; }
        }
        public string ClefEssai
        {
            get { return _ClefEssai; }
            set { _ClefEssai = value; }
        }
        public string NomEssai
        {
            get { return _NomEssai; }
            set { _NomEssai = value; }
        }
        /// <summary>
        /// Returns the stored text unchanged; a number written through the setter must already have
        /// been formatted, and reading it back needs parsing.
        /// </summary>
        public string Q4PA
        {
            get { return _Q4PA; }
            set { _Q4PA = value; }
        }
        public string AirATBAT
        {
            get { return _AirATBAT; }
            set { _AirATBAT = value; }
        }
        public string AirAF
        {
            get { return _AirAF; }
            set { _AirAF = value; }
        }
        public string AirASHLM
        {
            get { return _AirASHLM; }
            set { _AirASHLM = value; }
        }
        public string AirASHORNT
        {
            get { return _AirASHORNT; }
            set { _AirASHORNT = value; }
        }
        public string ValiditeRCTemp
        {
            get { return _ValiditeRCTemp; }
            set { _ValiditeRCTemp = value; }
        }
        public string ValiditeRCVent
        {
            get { return _ValiditeRCVent; }
            set { _ValiditeRCVent = value; }
        }
        public string ValiditeRCDnul
        {
            get { return _ValiditeRCDnul; }
            set { _ValiditeRCDnul = value; }
        }

        public string ValiditeRCPre50
        {
            get { return _ValiditeRCPre50; }
            set { _ValiditeRCPre50 = value; }
        }

        public string ValiditeRCPre10
        {
            get { return _ValiditeRCPre10; }
            set { _ValiditeRCPre10 = value; }
        }

        public string ValiditeRCPalier
        {
            get { return _ValiditeRCPalier; }
            set { _ValiditeRCPalier = value; }
        }

        public string ValiditeIncV4
        {
            get { return _ValiditeIncV4; }
            set { _ValiditeIncV4 = value; }
        }

        public string ValiditeRCcommentaires
        {
            get { return _ValiditeRCcommentaires; }
            set { _ValiditeRCcommentaires = value; }
        }
        public string ConclusionQ4PaRC
        {
            get { return _ConclusionQ4PaRC; }
            set { _ConclusionQ4PaRC = value; }
        }
        public string Usage
        {
            get { return _Usage; }
            set { _Usage = value; }
        }
        public string IS_PCommune
        {
            get { return _IS_PCommune; }
            set { _IS_PCommune = value; }
        }
        /// <summary>
        /// Last property; like the others it accepts null and returns null if never set.
        /// </summary>
        public string V4essai
        {
            get { return _V4essai; }
            set { _V4essai = value; }
        }
    }
}
