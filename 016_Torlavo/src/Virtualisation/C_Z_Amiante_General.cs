namespace Torlavo.Virtualisation {
    /// <summary>
    /// Holds every value as a string in a private backing field and exposes it through a get/set
    /// property that does no conversion, checking or trimming, so what a caller assigns is returned
    /// unchanged. No constructor sets anything, so each property reads null until it is assigned.
    /// </summary>
    public class C_Z_Amiante_General {
        private string _Doc_Remis;
        /// <summary>
        /// Counts such as this one are kept as text, so they can be null, empty or non-numeric.
        /// Code that needs a number has to parse the value itself: "12" parses to 12, but "" makes
        /// int.Parse throw.
        /// </summary>
        private string _Nb_Prelevement;
        /// <summary>
        /// Prefix, count and suffix are three independent strings. Changing one never updates the
        /// others, so code that puts them together has to read all three and handle any that are
        /// null.
        /// </summary>
        private string _Prelevement_Perfixe;
        private string _Prelevement_Sufixe;
        private string _Nb_Materiaux;
        private string _Materiaux_Perfixe;
        private string _Materiaux_Sufixe;
        /// <summary>
        /// The ZPSO triple and the Materiaux triple use the same independent prefix/count/suffix
        /// pattern as the Prelevement triple above.
        /// </summary>
        private string _Nb_ZPSO;
        private string _ZPSO_Perfixe;
        private string _ZPSO_Sufixe;
        private string _Informations_Complementaires;
        private string _Description_travaux;
        /// <summary>
        /// This pair of Ecart values is two separate strings. Nothing in this class checks one
        /// against the other.
        /// </summary>
        private string _Ecart_prelevement;
        private string _Ecart_check;
        /// <summary>
        /// The first laboratory's four details are kept separately from the second set below.
        /// Filling one set never copies into or clears the other.
        /// </summary>
        private string _Amiante_Labo_nom;
        private string _Amiante_Labo_COFRAQ;
        private string _Amiante_Labo_adresse;
        private string _Amiante_Labo_CP_Ville;
        /// <summary>
        /// The second laboratory set mirrors the first field by field, using names ending in 2. It
        /// can be left null while the first set is filled in.
        /// </summary>
        private string _Amiante_Labo_nom2;
        private string _Amiante_Labo_COFRAQ2;
        private string _Amiante_Labo_adresse2;
        private string _Amiante_Labo_CP_Ville2;
        /// <summary>
        /// This triple declares the prefix before the count, unlike the other triples. Declaration
        /// order has no effect on behaviour, and the three values are just as unlinked.
        /// </summary>
        private string _PrelevementLabo_Perfixe;
        private string _Nb_PrelevementLabo;
        private string _PrelevementLabo_Sufixe;
        /// <summary>
        /// Check flags are stored as strings, not bools. The text that stands for a ticked or
        /// unticked box is decided by whoever sets and reads it, because this class compares
        /// nothing.
        /// </summary>
        private string _Chk_1prelevement_par_echantillon;
        private string _Chk_prelevement_groupes_donc_non_splites;
        /// <summary>
        /// Each of the norm flags is its own string field. No rule here keeps them mutually
        /// exclusive, so several can hold the same value at once.
        /// </summary>
        private string _ChkNormeSpecifique;
        private string _ChkNormeNavire;
        private string _ChkNorme46100;
        private string _ChkNormeFerroviaire;
        private string _ChkNorme46102;
        private string _ChkNormeAeronefs;
        private string _Interface_Exhaustive;
        /// <summary>
        /// Each property reads and writes only its own backing field with no side effects.
        /// Properties can therefore be set in any order, and a later assignment simply overwrites
        /// an earlier one.
        /// </summary>
        public string Doc_Remis {
            get { return this._Doc_Remis; }
            set { this._Doc_Remis = value; }
        }

        public string Nb_Prelevement {
            get { return this._Nb_Prelevement; }
            set { this._Nb_Prelevement = value; }
        }

        public string Prelevement_Perfixe {
            get { return this._Prelevement_Perfixe; }
            set { this._Prelevement_Perfixe = value; }
        }

        public string Prelevement_Sufixe {
            get { return this._Prelevement_Sufixe; }
            set { this._Prelevement_Sufixe = value; }
        }

        public string Nb_Materiaux {
            get { return this._Nb_Materiaux; }
            set { this._Nb_Materiaux = value; }
        }

        public string Materiaux_Perfixe {
            get { return this._Materiaux_Perfixe; }
            set { this._Materiaux_Perfixe = value; }
        }

        public string Materiaux_Sufixe {
            get { return this._Materiaux_Sufixe; }
            set { this._Materiaux_Sufixe = value; }
        }

        public string Nb_ZPSO {
            get { return this._Nb_ZPSO; }
            set { this._Nb_ZPSO = value; }
        }

        public string ZPSO_Perfixe {
            get { return this._ZPSO_Perfixe; }
            set { this._ZPSO_Perfixe = value; }
        }

        public string ZPSO_Sufixe {
            get { return this._ZPSO_Sufixe; }
            set { this._ZPSO_Sufixe = value; }
        }

        public string Informations_Complementaires {
            get { return this._Informations_Complementaires; }
            set { this._Informations_Complementaires = value; }
        }

        public string Description_travaux {
            get { return this._Description_travaux; }
            set { this._Description_travaux = value; }
        }

        public string Ecart_prelevement {
            get { return this._Ecart_prelevement; }
            set { this._Ecart_prelevement = value; }
        }

        /// <summary>
        /// Ecart_check is stored like every other value here and is not tied to Ecart_prelevement.
        /// </summary>
        public string Ecart_check {
            get { return this._Ecart_check; }
            set { this._Ecart_check = value; }
        }

        public string Amiante_Labo_nom {
            get { return this._Amiante_Labo_nom; }
            set { this._Amiante_Labo_nom = value; }
        }

        public string Amiante_Labo_COFRAQ {
            get { return this._Amiante_Labo_COFRAQ; }
            set { this._Amiante_Labo_COFRAQ = value; }
        }

        public string Amiante_Labo_adresse {
            get { return this._Amiante_Labo_adresse; }
            set { this._Amiante_Labo_adresse = value; }
        }

        public string Amiante_Labo_CP_Ville {
            get { return this._Amiante_Labo_CP_Ville; }
            set { this._Amiante_Labo_CP_Ville = value; }
        }

        /// <summary>
        /// The second laboratory's properties map one to one onto the fields ending in 2. They
        /// never fall back to the first laboratory's values when they are null.
        /// </summary>
        public string Amiante_Labo_nom2 {
            get { return this._Amiante_Labo_nom2; }
            set { this._Amiante_Labo_nom2 = value; }
        }

        public string Amiante_Labo_COFRAQ2 {
            get { return this._Amiante_Labo_COFRAQ2; }
            set { this._Amiante_Labo_COFRAQ2 = value; }
        }

        public string Amiante_Labo_adresse2 {
            get { return this._Amiante_Labo_adresse2; }
            set { this._Amiante_Labo_adresse2 = value; }
        }

        public string Amiante_Labo_CP_Ville2 {
            get { return this._Amiante_Labo_CP_Ville2; }
            set { this._Amiante_Labo_CP_Ville2 = value; }
        }

        public string PrelevementLabo_Perfixe {
            get { return this._PrelevementLabo_Perfixe; }
            set { this._PrelevementLabo_Perfixe = value; }
        }

        public string Nb_PrelevementLabo {
            get { return this._Nb_PrelevementLabo; }
            set { this._Nb_PrelevementLabo = value; }
        }

        public string PrelevementLabo_Sufixe {
            get { return this._PrelevementLabo_Sufixe; }
            set { this._PrelevementLabo_Sufixe = value; }
        }

        /// <summary>
        /// Setting one sampling flag leaves the other flag as it was. Any rule that allows only one
        /// of them to be set has to be kept by callers.
        /// </summary>
        public string Chk_1prelevement_par_echantillon {
            get { return this._Chk_1prelevement_par_echantillon; }
            set { this._Chk_1prelevement_par_echantillon = value; }
        }

        public string Chk_prelevement_groupes_donc_non_splites {
            get { return this._Chk_prelevement_groupes_donc_non_splites; }
            set { this._Chk_prelevement_groupes_donc_non_splites = value; }
        }

        public string ChkNormeSpecifique {
            get { return this._ChkNormeSpecifique; }
            set { this._ChkNormeSpecifique = value; }
        }

        public string ChkNormeNavire {
            get { return this._ChkNormeNavire; }
            set { this._ChkNormeNavire = value; }
        }

        public string ChkNorme46100 {
            get { return this._ChkNorme46100; }
            set { this._ChkNorme46100 = value; }
        }

        public string ChkNormeFerroviaire {
            get { return this._ChkNormeFerroviaire; }
            set { this._ChkNormeFerroviaire = value; }
        }

        public string ChkNorme46102 {
            get { return this._ChkNorme46102; }
            set { this._ChkNorme46102 = value; }
        }

        public string ChkNormeAeronefs {
            get { return this._ChkNormeAeronefs; }
            set { this._ChkNormeAeronefs = value; }
        }

        public bool ChkNormeSpecifique_Bool() {
            return true;
        }

        /// <summary>
        /// This property follows the same pass-through pattern as the rest. Its place after the
        /// method has no effect on behaviour.
        /// </summary>
        public string Interface_Exhaustive {
            get { return this._Interface_Exhaustive; }
            set { this._Interface_Exhaustive = value; }
        }
    }
}
