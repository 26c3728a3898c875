namespace Torlavo.Virtualisation
{
    /// <summary>
    /// The other half of C_Z_CREP (one lead measurement of the CREP), whose first half stands in
    /// C_Virtualisation.cs: the members that half reads.
    /// </summary>
    public partial class C_Z_CREP
    {
        public string Longueur { get; set; }
        public bool modelestaticobstruction { get; set; }
        public bool modeleobstructiontotalelineaire { get; set; }
        public bool modeleobstructiontotalelineaire_semidet_umd1 { get; set; }
        public string Chambre { get; set; }
        /// <summary>The trade bracket of the measurement, rebuilt from metreur_origine and metreur_code.</summary>
        public C_Donnees_Tranches_Metiers Metreur { get; set; }
        public string metreur_origine { get; set; }
        public string metreur_code { get; set; }
        public string Metreur_Excel { get; set; }
        public string Repere_UD { get; set; }
        public string M2HorsReference { get; set; }
        public string M3Chauffes { get; set; }
        public string Raison_non_mesure_elmt_reference { get; set; }
        public string Raison_non_mesure_elmt_obstruction { get; set; }

        /// <summary>
        /// The values of a measurement not yet taken: every text empty, no model, no bracket.
        /// </summary>
        private void Init()
        {
            id_classement_champs = CelfComposant = Num_mesure = Piece = Repere_plan = Num_UD = Nom_UD = "";
            Substrat = Revetement_apparent = Hauteur = Mesure = Type_degradation = Classement = "";
            Degradation_du_bati = Raison_non_mesure = Precision_de_la_mesure = Nature_degradation = "";
            Partie_mesuree = PourcentDegradation = ClefComposantURTemoin = "";
            Longueur = Chambre = metreur_origine = metreur_code = Metreur_Excel = Repere_UD = "";
            M2HorsReference = M3Chauffes = Raison_non_mesure_elmt_reference = Raison_non_mesure_elmt_obstruction = "";
            Mesure_dlb = 0;
            EstURTemoin = false;
            Metreur = null;
        }
    }
}
