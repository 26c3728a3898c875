/*
 * Carries one flat record of text values, each held in a public auto-implemented property that
 * callers can read and write in any order. No method here validates, parses, derives or links the
 * values. Rules about ranges, formats or consistency between related entries must therefore be
 * kept by whatever code fills or reads the object. A new instance starts with every property null.
 */
namespace Torlavo.Virtualisation 
{
    /// <summary>
    /// Only the implicit parameterless constructor exists, so an instance is created with new and
    /// then filled property by property, for example through an object initializer.
    /// </summary>
    public class C_Z_RT2012apTvx
    {
        #region AttributRepereRenovation
        private string _Commentaires;
        private string _organismecontroletech;
        private string _architecte;
        private string _diagnostiqueur;
        private string _organismeperf;
        private string _nom;
        private string _prenom;
        private string _societe;
        private string _ville;
        private string _codepostal;
        private string _adresse;
        private string _nombien;
        private string _Adressebien;
        private string _refpc;
        private string _datevisite;
        private string _datedepotpc;
        private string _datepc;
        private string _constat;
        private string _surfacehorsoeuvre;
        private string _surfacehabitable;
        private string _ouirecapthermique;
        private string _bbio;
        private string _bbiomax;
        private string _bbioinf;
        private string _cep;
        private string _cepmax;
        private string _cepinf;
        private string _ouiticinf;
        private string _mesures;
        private string _ouirapportmesure;
        private string _ouimesureurautorise;
        private string _demarchequalite;
        private string _ouipresentationagrement;
        private string _ouiannexevii;
        private string _ouicoherenceair;
        private string _ouicoherencecapteurthermiquesmaison;
        private string _ouicoherencereseauchaleurmaison;
        private string _contributionsuperieur;
        private string _contribsup;
        private string _ouicoherencecontributionsuperieur;
        private string _ouicoherenceappareilelectrique;
        private string _ouicoherenceproductionchauffage;
        private string _nombreisolants;
        private string _isolantsuperieur80;
        private string _nombregenerateurs;
        private string _ventilationsimpleflux;
        private string _ventilationdoubleflux;
        private string _ventilationnaturelle;
        private string _ventilationautre;
        private string _ventilationautrepreciser;
        private string _ouicoherenceventilation;
        private string _ouicoherencecapteursthermiquesautre;
        private string _ouicohérenceboisenergieautre;
        private string _ouicohérencepanneauxsolairesautre;
        private string _ouicohérencereseauchaleurautre;
        private string _ouicoherenceprotectionssolairesautre;
        private string _ouititrevoperation;
        private string _systemedemandetitrevoperation;
        private string _ouicoherencetitrevoperation;
        private string _ouicoherencetitrevreseauchaleur;
        private string _ouititrevsysteme;
        private string _precisersysteme;
        private string _ouicoherencetitrevsysteme;
        private string _ouibatsanschauffage;
        private string _ouiextensionbat;
        #endregion
        /// <summary>
        /// Casing varies from one property to the next (OrganismeControleTech beside architecte),
        /// so any lookup by exact name must match the spelling shown here.
        /// </summary>
        public string OrganismeControleTech { get; set; }
        public string architecte { get; set; }
        public string diagnostiqueur { get; set; }
        public string organismeperf { get; set; }
        public string nom { get; set; }
        public string prenom { get; set; }
        public string societe { get; set; }
        public string ville { get; set; }
        public string codepostal { get; set; }
        public string adresse { get; set; }
        public string nombien { get; set; }
        public string Adressebien { get; set; }
        public string refpc { get; set; }
        /// <summary>
        /// Dates are kept as free text. Nothing checks their format or their order relative to each
        /// other, so a caller comparing them must parse them first and handle null or empty values
        /// itself.
        /// </summary>
        public string datevisite { get; set; }
        public string datedepotpc { get; set; }
        public string datepc { get; set; }
        public string constat { get; set; }
        /// <summary>
        /// Surfaces are strings, so arithmetic needs a parse first. A value such as "12,5" or
        /// "12.5" is stored exactly as given, whatever the culture expected later.
        /// </summary>
        public string surfacehorsoeuvre { get; set; }
        public string surfacehabitable { get; set; }
        public string ouirecapthermique { get; set; }
        /// <summary>
        /// The three bbio values are independent. Setting bbio to "50" and bbiomax to "60" leaves
        /// bbioinf unchanged, so the caller must set bbioinf itself if it has to agree with the
        /// other two.
        /// </summary>
        public string bbio { get; set; }
        public string bbiomax { get; set; }
        public string bbioinf { get; set; }
        /// <summary>
        /// The cep group behaves the same way: cepinf is never computed from cep and cepmax.
        /// </summary>
        public string cep { get; set; }
        public string cepmax { get; set; }
        public string cepinf { get; set; }
        public string ouiticinf { get; set; }
        public string mesures { get; set; }
        public string OuiRapportMesure { get; set; }
        public string OuiMesureurAutorise { get; set; }
        public string demarchequalite { get; set; }
        public string OuiPresentationAgrement { get; set; }
        public string OuiAnnexevii { get; set; }
        public string OuiCoherenceAir { get; set; }
        public string OuiCoherenceCapteursThermiquesMaison { get; set; }
        public string OuiCoherenceReseauChaleurMaison { get; set; }
        /// <summary>
        /// ContributionSuperieur and contribsup are separate properties with separate values.
        /// Writing one does not update the other.
        /// </summary>
        public string ContributionSuperieur { get; set; }
        public string contribsup { get; set; }
        public string OuiCoherenceContributionSuperieur { get; set; }
        public string OuiCoherenceAppareilElectrique { get; set; }
        public string OuiCoherenceProductionChauffage { get; set; }
        /// <summary>
        /// Counts are text, so "3" must be parsed before use, and a non-numeric entry is kept as
        /// given rather than rejected.
        /// </summary>
        public string nombreisolants { get; set; }
        public string isolantsuperieur80 { get; set; }
        public string nombregenerateurs { get; set; }
        /// <summary>
        /// The four ventilation properties are set independently, so any number of them, including
        /// none, can hold a value at once. VentilationAutrePreciser is also filled without regard
        /// to VentilationAutre.
        /// </summary>
        public string VentilationSimpleFlux { get; set; }
        public string VentilationDoubleFlux { get; set; }
        public string VentilationNaturelle { get; set; }
        public string VentilationAutre { get; set; }
        public string VentilationAutrePreciser { get; set; }
        public string OuiCoherenceVentilation { get; set; }
        public string OuiCoherenceCapteursThermiquesAutre { get; set; }
        public string OuiCoherenceBoisEnergieAutre { get; set; }
        public string OuiCoherencePanneauxSolairesAutre { get; set; }
        public string OuiCoherenceReseauChaleurAutre { get; set; }
        public string OuiCoherenceProtectionsSolairesAutre { get; set; }
        /// <summary>
        /// Paired entries such as OuiTitreVSysteme and PreciserSysteme carry no link. Clearing one
        /// leaves the other as it was.
        /// </summary>
        public string OuiTitreVOperation { get; set; }
        public string SystemeDemandeTitreVOperation { get; set; }
        public string OuiCoherenceTitreVOperation { get; set; }
        public string OuiCoherenceTitreVReseauChaleur { get; set; }
        public string OuiTitreVSysteme { get; set; }
        public string PreciserSysteme { get; set; }
        public string OuiCoherenceTitreVSysteme { get; set; }
        public string OuiBatSansChauffage { get; set; }
        public string OuiExtensionBat { get; set; }
        /// <summary>
        /// Commentaires is free text with no length limit in this class. Like every other property,
        /// it stays null until assigned.
        /// </summary>
        public string Commentaires { get; set; }
    }
}
