/*
 * Defines three records made only of strings behind get/set properties: a general record, a
 * per-item record, and a record that carries both its own ClefComposant and a
 * ClefComposant_appareil. No setter parses or validates anything, so dates, years and flag-like
 * values stay as whatever text callers put in. The two latter classes each add a copy constructor
 * that duplicates every backing field from another instance. The general record has no such
 * constructor, so copying it means setting each property by hand.
 */
namespace Torlavo.Virtualisation
{
    /// <summary>
    /// Six independent string fields keyed by ClefComposant; nothing here ties this record to the
    /// other two classes, so any link through matching keys is kept by the code that fills them.
    /// </summary>
    public class C_Z_Ctrl_Levage_general
    {
        private string _ClefComposant;
        private string _Renseignements_Proprietaire_Equipement;
        private string _Renseignements_Adresse;
        private string _AutresInfos_ListeMateriel;
        private string _AutresInfos_Conclusions;
        private string _AutresInfos_Observations;

        public string ClefComposant { get => _ClefComposant; set => _ClefComposant = value; }
        public string Renseignements_Proprietaire_Equipement { get => _Renseignements_Proprietaire_Equipement; set => _Renseignements_Proprietaire_Equipement = value; }
        public string Renseignements_Adresse { get => _Renseignements_Adresse; set => _Renseignements_Adresse = value; }
        public string AutresInfos_ListeMateriel { get => _AutresInfos_ListeMateriel; set => _AutresInfos_ListeMateriel = value; }
        public string AutresInfos_Conclusions { get => _AutresInfos_Conclusions; set => _AutresInfos_Conclusions = value; }
        public string AutresInfos_Observations { get => _AutresInfos_Observations; set => _AutresInfos_Observations = value; }
    }

    /// <summary>
    /// Twenty-four string fields describing one item; id_classement_champs sits apart from the
    /// others in the listing but is copied like the rest.
    /// </summary>
    public class C_Z_Ctrl_Levage_appareils
    {
        private string _id_classement_champs;
        private string _ClefComposant;
        private string _Nom_Appareil;
        private string _Gen_Photo;
        private string _Gen_Famille;
        /// <summary>
        /// Both dates here and Signature_Date are plain strings, so comparing or sorting them
        /// compares text, not calendar values, unless a caller converts them first.
        /// </summary>
        private string _Gen_Date_derniereverif;
        private string _Gen_Date_verif;
        private string _Gen_Marque;
        private string _Gen_Modele;
        private string _Gen_Num_serie;
        private string _Gen_Type;
        private string _Gen_Categorie;
        private string _Gen_MiseEnService;
        private string _Gen_AnneeFabrication;
        private string _Gen_Accessoires;
        private string _Gen_Lieu_Utilisation;
        private string _Gen_Responsable;
        private string _Gen_MES_RES;
        private string _Conclusion_Observation;
        private string _Signature_Nom;
        private string _Signature_Societe;
        private string _Signature_Date;
        private string _Signature;
        private string _Signature_Texte;

        public string id_classement_champs { get => _id_classement_champs; set => _id_classement_champs = value; }

        /// <summary>
        /// Leaves every field null, which is also the result of passing null to the copy
        /// constructor below.
        /// </summary>
        public C_Z_Ctrl_Levage_appareils()
        {
        }

        /// <summary>
        /// Builds a field-by-field duplicate of element by reading its private fields directly,
        /// which C# allows between instances of the same class. Because strings are immutable,
        /// setting a property on the copy later never changes the original. Any new field added to
        /// this class must also get a line here, or copies will silently hold null for it.
        /// </summary>
        public C_Z_Ctrl_Levage_appareils(C_Z_Ctrl_Levage_appareils element)
        {
            // A null source is not an error: the constructor returns early and the new instance is
            // left with all fields null, just like the parameterless constructor.
            if (element == null)
                return;
            // The order of these assignments has no effect, since each one copies a single
            // independent reference and nothing reads another field meanwhile.
            _id_classement_champs = element._id_classement_champs;
            _ClefComposant = element._ClefComposant;
            _Nom_Appareil = element._Nom_Appareil;
            _Gen_Photo = element._Gen_Photo;
            _Gen_Famille = element._Gen_Famille;
            _Gen_Date_derniereverif = element._Gen_Date_derniereverif;
            _Gen_Date_verif = element._Gen_Date_verif;
            _Gen_Marque = element._Gen_Marque;
            _Gen_Modele = element._Gen_Modele;
            _Gen_Num_serie = element._Gen_Num_serie;
            _Gen_Type = element._Gen_Type;
            _Gen_Categorie = element._Gen_Categorie;
            _Gen_MiseEnService = element._Gen_MiseEnService;
            _Gen_AnneeFabrication = element._Gen_AnneeFabrication;
            _Gen_Accessoires = element._Gen_Accessoires;
            _Gen_Lieu_Utilisation = element._Gen_Lieu_Utilisation;
            _Gen_Responsable = element._Gen_Responsable;
            _Gen_MES_RES = element._Gen_MES_RES;
            _Conclusion_Observation = element._Conclusion_Observation;
            _Signature_Nom = element._Signature_Nom;
            _Signature_Societe = element._Signature_Societe;
            _Signature_Date = element._Signature_Date;
            _Signature = element._Signature;
            _Signature_Texte = element._Signature_Texte;
        }

        /// <summary>
        /// All properties are pass-through accessors with no side effects, so setting one never
        /// touches another field and reading one never computes anything.
        /// </summary>
        public string ClefComposant { get => _ClefComposant; set => _ClefComposant = value; }
        public string Nom_Appareil { get => _Nom_Appareil; set => _Nom_Appareil = value; }
        public string Gen_Photo { get => _Gen_Photo; set => _Gen_Photo = value; }
        public string Gen_Famille { get => _Gen_Famille; set => _Gen_Famille = value; }
        public string Gen_Date_derniereverif { get => _Gen_Date_derniereverif; set => _Gen_Date_derniereverif = value; }
        public string Gen_Date_verif { get => _Gen_Date_verif; set => _Gen_Date_verif = value; }
        public string Gen_Marque { get => _Gen_Marque; set => _Gen_Marque = value; }
        public string Gen_Modele { get => _Gen_Modele; set => _Gen_Modele = value; }
        public string Gen_Num_serie { get => _Gen_Num_serie; set => _Gen_Num_serie = value; }
        public string Gen_Type { get => _Gen_Type; set => _Gen_Type = value; }
        public string Gen_Categorie { get => _Gen_Categorie; set => _Gen_Categorie = value; }
        public string Gen_MiseEnService { get => _Gen_MiseEnService; set => _Gen_MiseEnService = value; }
        public string Gen_AnneeFabrication { get => _Gen_AnneeFabrication; set => _Gen_AnneeFabrication = value; }
        public string Gen_Accessoires { get => _Gen_Accessoires; set => _Gen_Accessoires = value; }
        public string Gen_Lieu_Utilisation { get => _Gen_Lieu_Utilisation; set => _Gen_Lieu_Utilisation = value; }
        public string Gen_Responsable { get => _Gen_Responsable; set => _Gen_Responsable = value; }
        public string Gen_MES_RES { get => _Gen_MES_RES; set => _Gen_MES_RES = value; }
        public string Conclusion_Observation { get => _Conclusion_Observation; set => _Conclusion_Observation = value; }
        public string Signature_Nom { get => _Signature_Nom; set => _Signature_Nom = value; }
        public string Signature_Societe { get => _Signature_Societe; set => _Signature_Societe = value; }
        public string Signature_Date { get => _Signature_Date; set => _Signature_Date = value; }
        public string Signature { get => _Signature; set => _Signature = value; }
        public string Signature_Texte { get => _Signature_Texte; set => _Signature_Texte = value; }
    }

    /// <summary>
    /// Twenty string fields: its own ClefComposant, a second key ClefComposant_appareil, a set of
    /// Defaut_ values and a parallel set of PTC_ values with matching suffixes (B, D, VF, NEO) plus
    /// observation and photo text.
    /// </summary>
    public class C_Z_Ctrl_Levage_appareils_PTC
    {
        private string _id_classement_champs;
        private string _ClefComposant;
        /// <summary>
        /// Nothing here checks that this value matches the ClefComposant of any
        /// C_Z_Ctrl_Levage_appareils instance; it is stored as given, null included.
        /// </summary>
        private string _ClefComposant_appareil;
        private string _Defaut_Numero;
        private string _Defaut_Categorie;
        private string _Defaut_Sous_Categorie;
        private string _Defaut_Designation;
        private string _Defaut_Para_Oui_Non;
        private string _Defaut_Para_B;
        private string _Defaut_Para_D;
        private string _Defaut_Para_VF;
        private string _Defaut_Para_NEO;
        private string _Defaut_Para_Important;
        private string _PTC_OuiNon;
        private string _PTC_B;
        private string _PTC_D;
        private string _PTC_VF;
        private string _PTC_NEO;
        private string _PTC_Obs;
        private string _PTC_Photo;

        public string id_classement_champs { get => _id_classement_champs; set => _id_classement_champs = value; }

        public C_Z_Ctrl_Levage_appareils_PTC()
        {
        }

        /// <summary>
        /// Copies every backing field from element into the new instance; as with the item class, a
        /// field added later must also be copied here or copies will lose it.
        /// </summary>
        public C_Z_Ctrl_Levage_appareils_PTC(C_Z_Ctrl_Levage_appareils_PTC element)
        {
            // A null element returns early and leaves every field null instead of throwing.
            if (element == null)
                return;
            _id_classement_champs = element._id_classement_champs;
            _ClefComposant = element._ClefComposant;
            _ClefComposant_appareil = element._ClefComposant_appareil;
            _Defaut_Numero = element._Defaut_Numero;
            _Defaut_Categorie = element._Defaut_Categorie;
            _Defaut_Sous_Categorie = element._Defaut_Sous_Categorie;
            _Defaut_Designation = element._Defaut_Designation;
            _Defaut_Para_Oui_Non = element._Defaut_Para_Oui_Non;
            _Defaut_Para_B = element._Defaut_Para_B;
            _Defaut_Para_D = element._Defaut_Para_D;
            _Defaut_Para_VF = element._Defaut_Para_VF;
            _Defaut_Para_NEO = element._Defaut_Para_NEO;
            _Defaut_Para_Important = element._Defaut_Para_Important;
            // The PTC_ fields are copied with the same suffixes as the Defaut_Para_ fields above,
            // so B goes to B and D to D, and each set is carried over separately.
            _PTC_OuiNon = element._PTC_OuiNon;
            _PTC_B = element._PTC_B;
            _PTC_D = element._PTC_D;
            _PTC_VF = element._PTC_VF;
            _PTC_NEO = element._PTC_NEO;
            _PTC_Obs = element._PTC_Obs;
            _PTC_Photo = element._PTC_Photo;
        }

        public string ClefComposant { get => _ClefComposant; set => _ClefComposant = value; }
        public string ClefComposant_appareil { get => _ClefComposant_appareil; set => _ClefComposant_appareil = value; }
        public string Defaut_Numero { get => _Defaut_Numero; set => _Defaut_Numero = value; }
        public string Defaut_Categorie { get => _Defaut_Categorie; set => _Defaut_Categorie = value; }
        public string Defaut_Sous_Categorie { get => _Defaut_Sous_Categorie; set => _Defaut_Sous_Categorie = value; }
        public string Defaut_Designation { get => _Defaut_Designation; set => _Defaut_Designation = value; }
        /// <summary>
        /// Like every field here, this holds free text; no setter limits it to a fixed set of
        /// values, so callers must agree on the spelling they write and read back.
        /// </summary>
        public string Defaut_Para_Oui_Non { get => _Defaut_Para_Oui_Non; set => _Defaut_Para_Oui_Non = value; }
        public string Defaut_Para_B { get => _Defaut_Para_B; set => _Defaut_Para_B = value; }
        public string Defaut_Para_D { get => _Defaut_Para_D; set => _Defaut_Para_D = value; }
        public string Defaut_Para_VF { get => _Defaut_Para_VF; set => _Defaut_Para_VF = value; }
        public string Defaut_Para_NEO { get => _Defaut_Para_NEO; set => _Defaut_Para_NEO = value; }
        public string Defaut_Para_Important { get => _Defaut_Para_Important; set => _Defaut_Para_Important = value; }
        public string PTC_OuiNon { get => _PTC_OuiNon; set => _PTC_OuiNon = value; }
        public string PTC_B { get => _PTC_B; set => _PTC_B = value; }
        public string PTC_D { get => _PTC_D; set => _PTC_D = value; }
        public string PTC_VF { get => _PTC_VF; set => _PTC_VF = value; }
        public string PTC_NEO { get => _PTC_NEO; set => _PTC_NEO = value; }
        public string PTC_Obs { get => _PTC_Obs; set => _PTC_Obs = value; }
        public string PTC_Photo { get => _PTC_Photo; set => _PTC_Photo = value; }
    }
}
