/*
 * Holds one record as a flat set of text values: every field is a private string reached through a
 * public get/set property that stores and returns it unchanged. No member validates, converts,
 * computes or links values, so quantities, densities, volumes and image references all travel as
 * whatever text the caller assigned. State lives only in the fields of each instance, and no call
 * order is required; any property can be read before it is set, in which case it returns null.
 */
using System;

namespace Torlavo.Virtualisation
{
    /// <summary>
    /// Carries no behaviour beyond storage, so any rule about which values belong together has to
    /// be applied by the code that fills or reads an instance.
    /// </summary>
    public class C_Z_Dechet
    {

        #region Champs
        /// <summary>
        /// Kept apart from the other fields and exposed by id_classement_champs; nothing here sets
        /// it, so it stays null until assigned.
        /// </summary>
        private string _id_classement_champs;

        /// <summary>
        /// Backing fields for the properties below; each is read and written only by its own
        /// property, so changing a field's type means changing that property too.
        /// </summary>
        private string _ClefComposant;
        private string _Categorie;
        private string _PEMCategorie;
        private string _Type;
        private string _Appellation;
        private string _Designation;
        private string _Localisation;
        private string _Unite;
        private string _UniteVolume;
        /// <summary>
        /// Numeric-looking values such as _Quantite, _Densite and _Volume are plain strings, so
        /// both "12,5" and "12.5" are stored as given and any arithmetic needs the caller to parse
        /// them first.
        /// </summary>
        private string _Quantite;
        private string _Etat;
        private string _Densite;
        private string _DensiteVolume;
        private string _Volume;
        private string _Encombrement;
        private string _Observation;
        private string _FilieresExutoires;
        private string _ConditionsTechniques;
        private string _Precaution;
        private string _InformationsTechniques;
        private string _AgeEstime;
        private string _Assemblage;
        private string _MateriauxConstitutifs;
        private string _Image;
        private string _Plan;
        private string _Nomenclature;
        private string _GrosOeuvre;
        private string _SubstanceDangereuse;
        private string _Prevention_Reemploi;
        private string _Valorisation_Reutilisation;
        private string _Valorisation_CentreRegroup;
        private string _Valorisation_CentreValMat;
        private string _Valorisation_CentreValEnerg;
        private string _Valorisation_EcoREP;
        private string _Valorisation_EcoREP_detail;
        private string _Elimination_StockageDI;
        private string _Elimination_StockageDND;
        private string _Elimination_StockageDD;
        private string _Elimination_Autre;
        private string _Elimination_Autre_detail;
        private string _Photo;
        #endregion Champs

        #region Propriétés
        /// <summary>
        /// Pass-through accessor: setting null or an empty string stores exactly that, with no
        /// trimming or check.
        /// </summary>
        public string id_classement_champs
        {
            get { return this._id_classement_champs; }
            set { this._id_classement_champs = value; }
        }
        #endregion Propriétés

        #region Constructeurs
        /// <summary>
        /// Leaves every field at its default of null, so a freshly built record has no values until
        /// its properties are set one by one.
        /// </summary>
        public C_Z_Dechet() { }
        public C_Z_Dechet(C_Z_Dechet _C_Z_Dechet_ListeDechets, bool changer_clef_compsant )
        {

        }
        #endregion Constructeurs

        #region Autres propriétés
        /// <summary>
        /// Stored as given; this class does not check the key for emptiness or for duplicates
        /// across records, so uniqueness, if needed, depends on the caller.
        /// </summary>
        public string ClefComposant
        {
            get { return this._ClefComposant; }
            set { this._ClefComposant = value; }
        }
        public string Categorie
        {
            get { return this._Categorie; }
            set { this._Categorie = value; }
        }
        public string PEMCategorie
        {
            get { return this._PEMCategorie; }
            set { this._PEMCategorie = value; }
        }
        public string Type
        {
            get { return this._Type; }
            set { this._Type = value; }
        }
        public string Appellation
        {
            get { return this._Appellation; }
            set { this._Appellation = value; }
        }
        public string Designation
        {
            get { return this._Designation; }
            set { this._Designation = value; }
        }
        public string Localisation
        {
            get { return this._Localisation; }
            set { this._Localisation = value; }
        }
        public string Unite
        {
            get { return this._Unite; }
            set { this._Unite = value; }
        }
        /// <summary>
        /// UniteVolume is independent of Unite; the class never converts between them, so the pair
        /// must be kept consistent by whoever sets them.
        /// </summary>
        public string UniteVolume
        {
            get { return this._UniteVolume; }
            set { this._UniteVolume = value; }
        }

        

        public string Etat
        {
            get { return this._Etat; }
            set { this._Etat = value; }
        }
        /// <summary>
        /// Volume is not derived from Quantite or Densite here: setting Quantite to "4" and Densite
        /// to "2" leaves Volume at whatever it held before, null on a new instance.
        /// </summary>
        public string Quantite
        {
            get { return this._Quantite; }
            set { this._Quantite = value; }
        }
        public string Densite
        {
            get { return this._Densite; }
            set { this._Densite = value; }
        }
        /// <summary>
        /// DensiteVolume is a separate string from Densite; updating one leaves the other
        /// unchanged.
        /// </summary>
        public string DensiteVolume
        {
            get { return this._DensiteVolume; }
            set { this._DensiteVolume = value; }
        }
        public string Volume
        {
            get { return this._Volume; }
            set { this._Volume = value; }
        }
        public string Encombrement
        {
            get { return this._Encombrement; }
            set { this._Encombrement = value; }
        }
        public string Observation
        {
            get { return this._Observation; }
            set { this._Observation = value; }
        }
        public string FilieresExutoires
        {
            get { return this._FilieresExutoires; }
            set { this._FilieresExutoires = value; }
        }
        public string ConditionsTechniques
        {
            get { return this._ConditionsTechniques; }
            set { this._ConditionsTechniques = value; }
        }
        public string InformationsTechniques
        {
            get { return this._InformationsTechniques; }
            set { this._InformationsTechniques = value; }
        }
        public string Precaution
        {
            get { return this._Precaution; }
            set { this._Precaution = value; }
        }
        public string AgeEstime
        {
            get { return this._AgeEstime; }
            set { this._AgeEstime = value; }
        }
        public string Assemblage
        {
            get { return this._Assemblage; }
            set { this._Assemblage = value; }
        }
        public string MateriauxConstitutifs
        {
            get { return this._MateriauxConstitutifs; }
            set { this._MateriauxConstitutifs = value; }
        }
        /// <summary>
        /// Image, Plan and the later Photo hold text only; no file is opened or checked when they
        /// are set or read.
        /// </summary>
        public string Image
        {
            get { return this._Image; }
            set { this._Image = value; }
        }
        public string Plan
        {
            get { return this._Plan; }
            set { this._Plan = value; }
        }
        public string Nomenclature
        {
            get { return this._Nomenclature; }
            set { this._Nomenclature = value; }
        }
        public string GrosOeuvre
        {
            get { return this._GrosOeuvre; }
            set { this._GrosOeuvre = value; }
        }
        public string SubstanceDangereuse
        {
            get { return this._SubstanceDangereuse; }
            set { this._SubstanceDangereuse = value; }
        }
        /// <summary>
        /// The Prevention_, Valorisation_ and Elimination_ properties are unrelated strings to this
        /// class, so any combination of them, including all set or all null, can be stored.
        /// </summary>
        public string Prevention_Reemploi
        {
            get { return this._Prevention_Reemploi; }
            set { this._Prevention_Reemploi = value; }
        }
        public string Valorisation_Reutilisation
        {
            get { return this._Valorisation_Reutilisation; }
            set { this._Valorisation_Reutilisation = value; }
        }
        public string Valorisation_CentreRegroup
        {
            get { return this._Valorisation_CentreRegroup; }
            set { this._Valorisation_CentreRegroup = value; }
        }
        public string Valorisation_CentreValEnerg
        {
            get { return this._Valorisation_CentreValEnerg; }
            set { this._Valorisation_CentreValEnerg = value; }
        }
        public string Valorisation_CentreValMat
        {
            get { return this._Valorisation_CentreValMat; }
            set { this._Valorisation_CentreValMat = value; }
        }
        /// <summary>
        /// Setting Valorisation_EcoREP does not touch Valorisation_EcoREP_detail; a caller that
        /// clears one must clear the other itself if they are to stay in step.
        /// </summary>
        public string Valorisation_EcoREP
        {
            get { return this._Valorisation_EcoREP; }
            set { this._Valorisation_EcoREP = value; }
        }
        public string Valorisation_EcoREP_detail
        {
            get { return this._Valorisation_EcoREP_detail; }
            set { this._Valorisation_EcoREP_detail = value; }
        }
        public string Elimination_StockageDI
        {
            get { return this._Elimination_StockageDI; }
            set { this._Elimination_StockageDI = value; }
        }
        public string Elimination_StockageDND
        {
            get { return this._Elimination_StockageDND; }
            set { this._Elimination_StockageDND = value; }
        }
        public string Elimination_StockageDD
        {
            get { return this._Elimination_StockageDD; }
            set { this._Elimination_StockageDD = value; }
        }
        public string Elimination_Autre
        {
            get { return this._Elimination_Autre; }
            set { this._Elimination_Autre = value; }
        }
        /// <summary>
        /// Elimination_Autre_detail likewise stands alone from Elimination_Autre.
        /// </summary>
        public string Elimination_Autre_detail
        {
            get { return this._Elimination_Autre_detail; }
            set { this._Elimination_Autre_detail = value; }
        }
        /// <summary>
        /// Last property of the record; as with the others, reading it on a new instance returns
        /// null.
        /// </summary>
        public string Photo
        {
            get { return this._Photo; }
            set { this._Photo = value; }
        }

        #endregion Autres propriétés
    }
}
