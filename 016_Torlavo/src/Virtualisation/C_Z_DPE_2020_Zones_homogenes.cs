/*
 * Holds one homogeneous zone of a DPE 2020 building: identifiers, descriptive text per building
 * element, surfaces, summer-comfort flags, energy and CO2 results, weighting factors and
 * intermediate calculation values. Apart from niveau_correspondant, which turns the level code
 * into a floor label, the only logic is in the two Becs methods. They scale the stored consumption
 * Valeur_Calcul_IC3CL_Cecs by a surface over Valeur_Calcul_Neuf_Becs and pass the result to
 * Convert_Model_Energie_IC3CL.IC3CL_BECS_CEP. Both only read the zone's state, so
 * Valeur_Calcul_IC3CL_Cecs and Valeur_Calcul_Neuf_Becs must be assigned before either is called.
 */
using Torlavo.Virtualisation;
using System.Collections.Generic;

namespace Torlavo.Virtualisation
{
    public partial class C_Z_DPE_2020_Zones_homogenes
    {
        public string Clef { get; set; }
        /// <summary>The key (Cles) of the DPE 2020 component this zone belongs to.</summary>
        public string Z_DPE_2020_Composant_Lie { get; set; }
        public string Lot { get; set; }
        public string Descriptions { get; set; }
        public string IsVisite { get; set; }
        /// <summary>
        /// Numeric zone surface, which Calcul_Becs_Logement uses both to scale the consumption and
        /// as the surface argument of the hot-water calculation.
        /// </summary>
        public double Surface { get; set; }
        /// <summary>
        /// The enum_* codes are kept as strings and compared with literals such as "1" or "2", so a
        /// numeric-looking value with padding or another format will not match.
        /// </summary>
        public string enum_position_etage_logement_id { get; set; }
        public string enum_typologie_logement_id { get; set; }
        public string enum_niveau_logement_id { get; set; }
        /// <summary>
        /// Maps level codes "1" to "6" to the labels "R+1" to "R+6"; for example "3" gives "R+3".
        /// </summary>
        public string niveau_correspondant()
        {
            // Any other code, including null, "0" or values above "6", falls through every test
            // and returns this empty string.
            string _niveau_correspondant = "";
            if (this.enum_niveau_logement_id == "1")
            {
                _niveau_correspondant = "R+1";
            }
            else if (this.enum_niveau_logement_id == "2")
            {
                _niveau_correspondant = "R+2";
            }
            else if (this.enum_niveau_logement_id == "3")
            {
                _niveau_correspondant = "R+3";
            }
            else if (this.enum_niveau_logement_id == "4")
            {
                _niveau_correspondant = "R+4";
            }
            else if (this.enum_niveau_logement_id == "5")
            {
                _niveau_correspondant = "R+5";
            }
            else if (this.enum_niveau_logement_id == "6")
            {
                _niveau_correspondant = "R+6";
            }
            return _niveau_correspondant;
        }

        public string ref_ext { get; set; }
        public string invariant_fiscal { get; set; }
        public string rpls_log_id { get; set; }
        public string rpls_org_id { get; set; }
        public string nom_fichier_manuel_sans_extension { get; set; }
        /// <summary>
        /// Window, floor, ceiling and wall surfaces are stored as strings here, unlike the numeric
        /// Surface above.
        /// </summary>
        public string Surface_fenetre_N { get; set; }
        public string Surface_fenetre_E { get; set; }
        public string Surface_fenetre_O { get; set; }
        public string Surface_fenetre_S { get; set; }
        public string Surface_plancher { get; set; }
        public string Surface_plafond { get; set; }
        public string Surface_murs { get; set; }
        public string Descriptions_murs { get; set; }
        public string Descriptions_plafond { get; set; }
        public string Descriptions_plancher { get; set; }
        public string Descriptions_menuiseries { get; set; }
        public string Descriptions_chauffage { get; set; }
        public string Descriptions_ecs { get; set; }
        public string Descriptions_clim { get; set; }
        public string Descriptions_ventilation { get; set; }
        public string ConfEte_Bonne_inertie { get; set; }
        public string ConfEte_Toiture_isolee { get; set; }
        public string ConfEte_Fenetres_Volets { get; set; }
        public string ConfEte_Pas_Fenetres_SEOPlafond { get; set; }
        public string ConfEte_Brasseur_Air { get; set; }
        public string ConfEte_Traversant { get; set; }
        public double Conso_Energie { get; set; }
        public string Classe_Energie { get; set; }
        public double Conso_CO2 { get; set; }
        public string Classe_CO2 { get; set; }
        public string Num_ADEME { get; set; }
        public string DPE_QrCode { get; set; }
        public string Conso_Resultats_Details { get; set; }
        public string Conso_CO2_Details { get; set; }
        public string Conso_EF_Details { get; set; }
        public string Conso_EP_Details { get; set; }
        public string Conso_Cout_Details { get; set; }
        public string Conso_Cout_Details_Complet { get; set; }
        public string Conso_Cout_Details_Tarifs { get; set; }
        /// <summary>
        /// Calcul_Neuf_Denv and Calcul_Neuf_Dvent compute nothing; they return whatever was last
        /// stored in the matching Valeur_Calcul_Neuf_* property, which defaults to 0.
        /// </summary>
        public double Calcul_Neuf_Denv()
        {
            return this.Valeur_Calcul_Neuf_Denv;
        }
        public double Calcul_Neuf_Dvent()
        {
            return this.Valeur_Calcul_Neuf_Dvent;
        }
        public double Valeur_Calcul_Neuf_Dvent { get; set; }
        public double Valeur_Calcul_Neuf_Denv { get; set; }
        public double Valeur_Calcul_Neuf_Dtot { get; set; }
        public double Valeur_Calcul_Neuf_ClefCh { get; set; }
        public double Valeur_Calcul_Neuf_Becs { get; set; }
        public double Valeur_Calcul_Neuf_ClefEcs { get; set; }
        public double Valeur_Calcul_IC3CL_Cecs { get; set; }
        public double Valeur_Calcul_IC3CL_Becs { get; set; }
        public double Valeur_Calcul_IC3CL_ClefEcs { get; set; }
        public double Valeur_Calcul_IC3CL_Bch { get; set; }
        public double Valeur_Calcul_IC3CL_ClefCh { get; set; }
        public double Valeur_Calcul_IC3CL_Bch_Deperditions_Porte { get; set; }
        public double Valeur_Calcul_IC3CL_Bch_Deperditions_PT { get; set; }
        public double Valeur_Calcul_IC3CL_Bch_Deperditions_Vent { get; set; }
        public double Valeur_Calcul_IC3CL_Bch_Deperditions_Murs { get; set; }
        public double Valeur_Calcul_IC3CL_Bch_Deperditions_Plafond { get; set; }
        public double Valeur_Calcul_IC3CL_Bch_Deperditions_Plancher { get; set; }
        public double Valeur_Calcul_IC3CL_Bch_Deperditions_Fenetre { get; set; }
        public double Valeur_Calcul_IC3CL_Bch_GV { get; set; }
        /// <summary>
        /// The Ssei, free-gain and BVi fields are strings while their neighbours are doubles, so
        /// they need parsing before any arithmetic.
        /// </summary>
        public string Valeur_Calcul_IC3CL_Bch_Ssei { get; set; }
        public double Valeur_Calcul_IC3CL_Bch_Nadeq { get; set; }
        public string Valeur_Calcul_IC3CL_Bch_ApportsGratuitsEi { get; set; }
        public string Valeur_Calcul_IC3CL_Bch_ApportsGratuitsDHi { get; set; }
        public string Valeur_Calcul_IC3CL_Bch_ApportsGratuitsNrefi { get; set; }
        public string Valeur_Calcul_IC3CL_Bch_ApportsGratuitsXi { get; set; }
        public string Valeur_Calcul_IC3CL_Bch_ApportsGratuitsFi { get; set; }
        public string Valeur_Calcul_IC3CL_Bch_BVi { get; set; }
        public string Valeur_Calcul_IC3CL_Bch_i { get; set; }
        /// <summary>
        /// Derives the hot-water figure from the zone's own Surface. Example: Cecs 2000, Neuf_Becs
        /// 100, Surface 50 gives cef = 2000 / 100 × 50 = 1000, which is passed on with nj, Tefs,
        /// the fixed value 55 and the surface 50.
        /// </summary>
        public double Calcul_Becs_Logement(C_DPE_Habitation_Valeur _type_Batiment, double[] nj,double[] Tefs)
        {
            double _Surface_Becs = this.Surface;

            //
            // Calcul du cef
            //
            double _cef = 0;
            // Guards the division: a zero or negative Valeur_Calcul_Neuf_Becs yields cef 0 instead
            // of infinity, NaN or a negative consumption.
            if (this.Valeur_Calcul_Neuf_Becs > 0)
            {
                _cef = this.Valeur_Calcul_IC3CL_Cecs / this.Valeur_Calcul_Neuf_Becs * _Surface_Becs;
            }
            else
            {
                _cef = 0;
            }

            //
            // Calcul du becs
            //
            double _Becs = Convert_Model_Energie_IC3CL.IC3CL_BECS_CEP(_type_Batiment, nj, _cef, Tefs, 55, _Surface_Becs);
            return _Becs;
        }
        /// <summary>
        /// Same derivation as Calcul_Becs_Logement, but it starts from the building surface
        /// _sh_immeuble instead of the zone Surface.
        /// </summary>
        public double Calcul_Becs_Logement_From_IC(int _nb_logements,double _sh_immeuble, C_DPE_Habitation_Valeur _type_Batiment, double[] nj, double[] Tefs)
        {
            //
            // Calcul du becs
            //
            double _Surface_Becs = _sh_immeuble;
            // Kept separate so the consumption scaling always uses the unmultiplied building
            // surface, even when the surface argument is scaled below.
            double _Surface_Becs_Autre = _sh_immeuble;
            // For typology code "2", only the surface passed to IC3CL_BECS_CEP is multiplied by
            // the number of dwellings. Example: 1000 and 10 dwellings give a cef scaled by 1000
            // but a surface argument of 10000. For any other code, both use 1000.
            if (this.enum_typologie_logement_id == "2")
            {
                _Surface_Becs = _Surface_Becs * _nb_logements;
            }
            // As in Calcul_Becs_Logement, a Valeur_Calcul_Neuf_Becs of 0 gives a consumption of 0
            // rather than infinity or NaN before the hot-water calculation.
            double _cef_autre = this.Valeur_Calcul_Neuf_Becs > 0 ? this.Valeur_Calcul_IC3CL_Cecs / this.Valeur_Calcul_Neuf_Becs * _Surface_Becs_Autre : 0;
            double _Becs = Convert_Model_Energie_IC3CL.IC3CL_BECS_CEP(_type_Batiment, nj, _cef_autre, Tefs, 55, _Surface_Becs);
            return _Becs;
        }
        /// <summary>
        /// Has no initializer, so it stays null until a list is assigned.
        /// </summary>
        public List<C_Z_DPE_2020_Calcul_Details> Calcul_Details { get; set; }
        /// <summary>
        /// Weighting factors for surface, heating, hot water and cooling, stored as doubles next to
        /// their XML form in Poderation_XML.
        /// </summary>
        public double Poderation_Surface { get; set; }
        public double Poderation_Chauffage { get; set; }
        public double Poderation_ECS { get; set; }
        public double Poderation_Clim { get; set; }
        public string Poderation_XML { get; set; }
        public string Valeur_Confort_ete_elements { get; set; }
        public string Valeur_Confort_ete { get; set; }
        public string Valeur_Confort_ete_detail { get; set; }
        public string Valeur_Confort_ete_DPh { get; set; }
        public string Valeur_Confort_ete_FEOPl { get; set; }
        public string Tarif_abonneemnt { get; set; }
        public string Tarif_abonneemnt_individuel { get; set; }
        public string IdZoneBatiment { get; set; }
        public string fichier_rapport { get; set; }
    }
}
