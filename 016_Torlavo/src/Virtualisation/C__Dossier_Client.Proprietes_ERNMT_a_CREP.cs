/*
 * Holds the data captured for each diagnostic module of a client file: ERNMT risk lists, parasite
 * survey, gas, electrical, Carrez measurement, DPE in its 2012, 2020, 2006 and DPEG forms, and
 * CREP. Almost every member is a plain auto-property holding either one record or a list. None of
 * the list properties has an initializer, so each stays null until other code assigns it. The only
 * method reads the 2020 component list and the homogeneous-zone list together to map a component
 * key to its zone, so both lists must be assigned before it is called.
 */
using Torlavo.Fonction_LDiag;
using System.Collections.Generic;

namespace Torlavo.Virtualisation
{
    public partial class C__Dossier_Client
    {
        #region ERNMT
        /// <summary>
        /// The four ERNMT lists each hold one record type and start out null, like every list in
        /// this class.
        /// </summary>
        public System.Collections.Generic.List<C_Z_ERNT_Risques_PEB> ERNMT_Risques_PEB { get; set; }

        public System.Collections.Generic.List<C_Z_ERNT_ERPS> ERNMT_ERPS { get; set; }

        public System.Collections.Generic.List<C_Z_ERNT_ICPE> ERNMT_ICPE { get; set; }
        public System.Collections.Generic.List<C_Z_ERNT_Kinaxia> ERNMT_Kinaxia { get; set; }
        #endregion

        #region Parasitaires
        /// <summary>
        /// The parasite survey keeps its located items, annex documents, general-section data and
        /// unseen parts in separate members with no link between them beyond this object.
        /// </summary>
        public System.Collections.Generic.List<C_Z_Parasitaire_Module> Parasitaires_Liste_Reperage { get; set; }
        public System.Collections.Generic.List<C_Z_Documents_Annexes> Parasitaires_Documents_Annexe { get; set; }

        /// <summary>
        /// Récupérer les données saisies dans les écrans de saisie des parties générales
        /// </summary>
        public C_Z_Parasitaire_General Parasitaire_Partie_General { get; set; }

        public System.Collections.Generic.List<C_Z_Parasitaire_Non_vu> Parasitaires_Parties_non_vu { get; set; }
        #endregion 
        #region Gaz
        public C_Z_Gaz_General Gaz_General { get; set; }

        public C_Z_Gaz_General2 Gaz_General2 { get; set; }

        /// <summary>
        /// These three gas lists share the element type C_Z_Gaz_Reperage and differ only by the
        /// property they live in, so code that fills or reads them must choose the property
        /// deliberately.
        /// </summary>
        public System.Collections.Generic.List<C_Z_Gaz_Reperage> Gaz_Collection_Questions_Reperage_Impression { get; set; }

        public System.Collections.Generic.List<C_Z_Gaz_Reperage> Gaz_Collection_Questions_Reperage { get; set; }

        public System.Collections.Generic.List<C_Z_Gaz_Reperage> Gaz_Collection_Questions_Reperage_Appareil { get; set; }

        public System.Collections.Generic.List<C_Z_Gaz_Appareil> Gaz_Collection_Questions_Appareil { get; set; }
        #endregion
        #region Elec

        /// <summary>
        /// Contient la liste des questions du repérage ELEC avec les reponses pré-remplies a partir du REF
        /// </summary>
        public System.Collections.Generic.List<C_Z_Elec_Reperage> Elec_Collection_Questions_General { get; set; }

        /// <summary>
        /// The electrical question lists all use C_Z_Elec_Reperage, so a record's role depends only
        /// on which of these properties holds it.
        /// </summary>
        public System.Collections.Generic.List<C_Z_Elec_Reperage> Elec_Collection_Reperage_Arrete { get; set; }
        public System.Collections.Generic.List<C_Z_Elec_Reperage> Elec_Collection_Reperage_Arrete_Impression { get; set; }
        public System.Collections.Generic.List<C_Z_Elec_Reperage> Elec_Collection_Questions_Pieces { get; set; }

        /// <summary>
        /// Contient la liste des questions du repérage ELEC avec les reponses à imprimer a partir du REF
        /// </summary>
        public System.Collections.Generic.List<C_Z_Elec_Reperage> Elec_Collection_Questions_Impression { get; set; }
        /// <summary>
        /// Contient l'ensemble des zones trouvés lors du repérage
        /// </summary>
        public System.Collections.Generic.List<C_Z_Elec_Piece> Elec_Collection_Zones { get; set; }
        /// <summary>
        /// Breakers, differential devices, TRP entries and findings are kept as separate lists with
        /// no key shown here that ties them to the zones in Elec_Collection_Zones.
        /// </summary>
        public System.Collections.Generic.List<C_Z_Elec_Disjoncteur> Elec_Collection_disjoncteur { get; set; }
        public System.Collections.Generic.List<C_Z_Elec_Differentiel> Elec_Collection_Differentiel { get; set; }

        public System.Collections.Generic.List<C_Z_Elec_TRP> Elec_Collection_TRP { get; set; }
        public System.Collections.Generic.List<C_Z_Elec_Constatations> Elec_Collection_Constatations { get; set; }

        public C_Z_Elec_General Elec_General { get; set; }
        #endregion
        #region Carrez
        public C_Z_Carrez_General Carrez_General { get; set; }

        public System.Collections.Generic.List<C_Z_Carrez_Resume> Carrez_Mesurage_Resume { get; set; }

        public System.Collections.Generic.List<C_Z_Carrez_Details> Carrez_Mesurage_Details { get; set; }

        /// <summary>
        /// Both triangulation lists use the same element type, so the same record shape serves both
        /// properties.
        /// </summary>
        public System.Collections.Generic.List<C_Z_Carrez_Triangulation_Mesures> Carrez_Triangulation_Mesures { get; set; }
        public System.Collections.Generic.List<C_Z_Carrez_Triangulation_Mesures> Carrez_Triangulation_Mesures_Impression_Piece { get; set; }
        #endregion
        /// <summary>
        /// Carrez annex documents are declared outside the Carrez region but use the same annex
        /// record type as the parasite and DPE 2020 annex lists.
        /// </summary>
        public System.Collections.Generic.List<C_Z_Documents_Annexes> Carrez_Documents_Annexe { get; set; }

        #region DPE

        public C_Z_DPE_Type DPE_type { get; set; }

        public C_Z_DPE_2012_General DPE_2012_General { get; set; }

        public C_Z_DPE_2012_ERE DPE_2012_ERE { get; set; }

        public System.Collections.Generic.List<C_Z_Dossier_DPE_Composants> DPE_2012_Composants { get; set; }
        public System.Collections.Generic.List<C_Z_DPE_Amelioration> DPE_2012_Ameliorations { get; set; }

        /// <summary>
        /// Five 2012 calculation-detail lists share C_Z_DPE_2012_Calcul_Details and are
        /// distinguished only by property name.
        /// </summary>
        public System.Collections.Generic.List<C_Z_DPE_2012_Calcul_Details> DPE_2012_Details_Calcul_Liste_Complete { get; set; }

        public System.Collections.Generic.List<C_Z_DPE_2012_Calcul_Details> DPE_2012_Details_Calcul { get; set; }
        public System.Collections.Generic.List<C_Z_DPE_2012_Calcul_Details> DPE_2012_Details_Calcul_ERE { get; set; }
        public System.Collections.Generic.List<C_Z_DPE_2012_Calcul_Details> DPE_2012_Details_Calcul_Reel { get; set; }
        public System.Collections.Generic.List<C_Z_DPE_2012_Calcul_Details> DPE_2012_Details_Calcul_a_generer { get; set; }

        public System.Collections.Generic.List<C_Z_DPE_2012_HSP_Details> DPE_2012_Details_HSP_Calcul { get; set; }
        // 2020

        public C_Z_DPE_2020_General DPE_2020_General { get; set; }

        /// <summary>
        /// The 2020 ERE record reuses the 2012 type, so a change to C_Z_DPE_2012_ERE affects both
        /// DPE versions.
        /// </summary>
        public C_Z_DPE_2012_ERE DPE_2020_ERE { get; set; }

        public System.Collections.Generic.List<C_Z_DPE_2020_Composants> DPE_2020_Composants { get; set; }

        public System.Collections.Generic.List<C_Z_DPE_2020_Amelioration_Tertiaire> DPE_2020_Ameliorations_Tertiaire { get; set; }

        public System.Collections.Generic.List<C_Z_DPE_2020_Ecart_Reperage> DPE_2020_Ecart_Reperage { get; set; }

        public System.Collections.Generic.List<C_Z_DPE_2020_Lexique_Definition> DPE_2020_Lexique_Definition { get; set; }

        public System.Collections.Generic.List<C_Z_DPE_2020_PontThermiquesManuels> DPE_2020_PontThermiquesManuels { get; set; }

        public System.Collections.Generic.List<C_Z_DPE_2020_Calcul_Details> DPE_2020_Details_Calcul { get; set; }
        public System.Collections.Generic.List<C_Z_DPE_2020_Calcul_Details> DPE_2020_Details_Calcul_a_generer { get; set; }

        public System.Collections.Generic.List<C_DPE2020_Zone> DPE_2020_Zone_Batiment { get; set; }

        /// <summary>
        /// The 2020 HSP details also reuse the 2012 HSP detail type.
        /// </summary>
        public System.Collections.Generic.List<C_Z_DPE_2012_HSP_Details> DPE_2020_Details_HSP_Calcul { get; set; }

        public System.Collections.Generic.List<C_Z_DPE_2020_Justificatifs> DPE_2020_Justificatifs { get; set; }

        public C_Z_DPE_2020_Senario_Details DPE_2020_Senario_Details { get; set; }

        public System.Collections.Generic.List<C_Z_DPE_2020_Gestion_Entretien> DPE_2020_Gestion_Entretien { get; set; }

        public System.Collections.Generic.List<C_Z_DPE_2020_Zones_homogenes> DPE_2020_Zones_homogenes { get; set; }
        public System.Collections.Generic.List<C_Z_DPE_2020_Zones_homogenes_Appartenance_Paroies> DPE_2020_Zones_homogenes_Appartenance_Paroies { get; set; }
        public System.Collections.Generic.List<C_Z_DPE_2020_Echantillonage_Motif> DPE_2020_Echantillonage_Motif { get; set; }

        /// <summary>
        /// NoInlining keeps this method as its own call frame in the JIT. It returns null when no
        /// component has the key or when no zone is linked to it. For example, with components
        /// keyed "A" and "B" and zones linked to "B", "A" and "A", the key "A" returns the third
        /// zone, the last one linked to "A". Calling it while either list is still null throws,
        /// because foreach cannot enumerate a null list.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        public C_Z_DPE_2020_Zones_homogenes RecupererZoneHomogeneParClefComposant(string clefComposant)
        {
            C_Z_DPE_2020_Zones_homogenes zoneHomogeneRetourne = null;
            // Keys are compared as strings through ToString on both sides, so the key passed in
            // must match that string form exactly.
            foreach (var dpe_2020_Composant in DPE_2020_Composants)
            {
                if (dpe_2020_Composant.Cles.ToString() == clefComposant)
                {
                    // The component found here only gates the zone search. The inner loop matches
                    // zones on the key itself, so a key shared by several components reruns the
                    // same scan and gives the same result.
                    foreach (var dpe_2020_zonesHomogenes in DPE_2020_Zones_homogenes)
                    {
                        if (dpe_2020_zonesHomogenes.Z_DPE_2020_Composant_Lie.ToString() == clefComposant)
                        {
                            // The loop does not break, so a later match overwrites an earlier one
                            // and the last linked zone wins.
                            zoneHomogeneRetourne = dpe_2020_zonesHomogenes;
                        }
                    }
                }
            }

            return zoneHomogeneRetourne;
        }

        public System.Collections.Generic.List<C_Z_Documents_Annexes> DPE_2020_Documents_Annexe { get; set; }

        public C_Z_DPE_2006_General DPE_2006_General { get; set; }
        public C_Z_DPE_2006_General_2 DPE_2006_General2 { get; set; }

        /// <summary>
        /// Defaults to 0 and is the only member here with an initializer.
        /// </summary>
        public int DPE_2006_Num_Reco_a_imprimer { get; set; } = 0;

        /// <summary>
        /// The two 2006 component lists use different parameter types, C_Z_DPE_2006_Parametres and
        /// C_Z_DPE_2006_Parametres_2.
        /// </summary>
        public System.Collections.Generic.List<C_Z_DPE_2006_Parametres> DPE_2006_Composants { get; set; }

        public System.Collections.Generic.List<C_Z_DPE_2006_Parametres_2> DPE_2006_Composants_2 { get; set; }

        public System.Collections.Generic.List<C_Z_DPE_2006_Amelioration> DPE_2006_Ameliorations { get; set; }

        public C_Z_DPEG_General DPEG_General { get; set; }

        public System.Collections.Generic.List<C_Z_DPEG_Recommandations> DPEG_Recommandations { get; set; }

        public System.Collections.Generic.List<C_Z_DPEG_Non_Conformite> DPEG_Non_Conformite { get; set; }

        public System.Collections.Generic.List<C_Z_DPEG_Travaux> DPEG_Travaux { get; set; }
        #endregion
        #region CREP

        public System.Collections.Generic.List<C_Z_CREP_Etalonnage> CREP_Liste_Etalonnage { get; set; }

        /// <summary>
        /// CREP survey results come in two lists of different types, C_Z_CREP and C_Z_CREP_Labo,
        /// next to the calibration, unmeasured-room and UD summary lists.
        /// </summary>
        public System.Collections.Generic.List<C_Z_CREP> CREP_Liste_Reperage { get; set; }
        public System.Collections.Generic.List<C_Z_CREP_Labo> CREP_Liste_Reperage_Labo { get; set; }

        public System.Collections.Generic.List<C_Z_CREP_Pieces_Non_Visites> CREP_Liste_Pieces_Non_Mesurees { get; set; }
        public System.Collections.Generic.List<C_Z_CREP_recap_UD> CREP_Recap_UD { get; set; }
        #endregion

    }
}
