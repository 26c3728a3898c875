using Torlavo.Fonction_LDiag;
using System.Collections.Generic;
using System.Linq;

namespace Torlavo.Virtualisation
{
    /// <summary>
    /// Représente la classe <see cref="C__Dossier_Client"/>
    /// </summary>
    internal partial class C__Dossier_Client
    {
        /// <summary>
        /// The four lists of the natural and technological risks section share the element prefix
        /// C_Z_ERNT but use the property prefix ERNMT. Anything that matches properties by name has
        /// to use the spellings exactly as written.
        /// </summary>
        public List<C_Z_ERNT_Risques_PEB> ERNMT_Risques_PEB { get; set; }
        public List<C_Z_ERNT_ERPS> ERNMT_ERPS { get; set; }
        public List<C_Z_ERNT_ICPE> ERNMT_ICPE { get; set; }
        public List<C_Z_ERNT_Kinaxia> ERNMT_Kinaxia { get; set; }


        /// <summary>
        /// Gets or sets the parasitaires liste reperage.
        /// </summary>
        /// <value>The parasitaires liste reperage.</value>
        public List<C_Z_Parasitaire_Module> Parasitaires_Liste_Reperage { get; set; }
        /// <summary>
        /// Gets or sets the parasitaires documents annexe.
        /// </summary>
        /// <value>The parasitaires documents annexe.</value>
        public List<C_Z_Documents_Annexes> Parasitaires_Documents_Annexe { get; set; }
        /// <summary>
        /// Gets or sets the parasitaire partie general.
        /// </summary>
        /// <value>The parasitaire partie general.</value>
        public C_Z_Parasitaire_General Parasitaire_Partie_General { get; set; }
        /// <summary>
        /// Gets or sets the parties not seen.
        /// </summary>
        /// <value>The parties non vu.</value>
        public List<C_Z_Parasitaire_Non_vu> Parasitaires_Parties_non_vu { get; set; }
        /// <summary>
        /// Gets or sets the Gaz_General.
        /// </summary>
        /// <value>The gaz general.</value>
        public C_Z_Gaz_General Gaz_General { get; set; }
        /// <summary>
        /// Gets or sets the Gaz_General2.
        /// </summary>
        /// <value>The gaz general.</value>
        public C_Z_Gaz_General2 Gaz_General2 { get; set; }
        /// <summary>
        /// Gets or sets a List of Gaz_Reperage.
        /// </summary>
        /// <value>The Collection Programme Automatique de Mesures Gaz, used for the impression.</value>
        public List<C_Z_Gaz_Reperage> Gaz_Collection_Questions_Reperage_Impression { get; set; }
        /// <summary>
        /// Gets or sets a List of Gaz_Reperage.
        /// </summary>
        /// <value>The Collection Programme Automatique de Mesures Gaz, gas cheminements.</value>
        public List<C_Z_Gaz_Reperage> Gaz_Collection_Questions_Reperage { get; set; }
        /// <summary>
        /// Gets or sets a List of Gaz_Reperage.
        /// </summary>
        /// <value>The Programme Automatique de Mesures Gaz, Liste des Appareils du cheminements</value>
        public List<C_Z_Gaz_Reperage> Gaz_Collection_Questions_Reperage_Appareil { get; set; }
        /// <summary>
        /// Gets or sets a List of Gaz_Appareil.
        /// </summary>
        /// <value>The <see cref="C_Z_Gaz_Appareil" /> Programme Automatique de Mesures Gaz, Liste des Appareils du cheminements</value>
        public List<C_Z_Gaz_Appareil> Gaz_Collection_Questions_Appareil { get; set; }


        /// <summary>
        /// Gets or sets elec_Collection_Questions_General.
        /// </summary>
        /// <value>The <see cref="C_Z_Elec_Reperage" /> list of reperage elec.</value>
        public List<C_Z_Elec_Reperage> Elec_Collection_Questions_General { get; set; }

        /// <summary>
        /// Holds electrical findings of the same element type as the general and room question
        /// lists. Which list an item belongs in depends only on the property it is added to, not on
        /// the item itself.
        /// </summary>
        public List<C_Z_Elec_Reperage> Elec_Collection_Reperage_Arrete { get; set; }
        /// <summary>
        /// This is the print counterpart of Elec_Collection_Reperage_Arrete. Both lists are
        /// separate properties, so updating one does not change the other.
        /// </summary>
        public List<C_Z_Elec_Reperage> Elec_Collection_Reperage_Arrete_Impression { get; set; }


        /// <summary>
        /// Holds electrical findings per room, using the same element type as the general
        /// questions.
        /// </summary>
        public List<C_Z_Elec_Reperage> Elec_Collection_Questions_Pieces { get; set; }
        /// <summary>
        /// Holds the electrical findings used for printing. It is a separate property from the room
        /// and general question lists, so filling those lists does not fill this one.
        /// </summary>
        public List<C_Z_Elec_Reperage> Elec_Collection_Questions_Impression { get; set; }
        /// <summary>
        /// Although the property is named for zones, its elements are of type C_Z_Elec_Piece.
        /// </summary>
        public List<C_Z_Elec_Piece> Elec_Collection_Zones { get; set; }
        /// <summary>
        /// Holds the circuit breaker entries of the electrical survey.
        /// </summary>
        public List<C_Z_Elec_Disjoncteur> Elec_Collection_disjoncteur { get; set; }
        /// <summary>
        /// Holds the differential device entries of the electrical survey.
        /// </summary>
        public List<C_Z_Elec_Differentiel> Elec_Collection_Differentiel { get; set; }
        /// <summary>
        /// Holds the TRP entries of the electrical survey.
        /// </summary>
        public List<C_Z_Elec_TRP> Elec_Collection_TRP { get; set; }
        /// <summary>
        /// Holds the recorded observations of the electrical survey.
        /// </summary>
        public List<C_Z_Elec_Constatations> Elec_Collection_Constatations { get; set; }
        /// <summary>
        /// Gets or sets the elec_General.
        /// </summary>
        /// <value>The <see cref="C_Z_Elec_General" /> general data elec.</value>
        public C_Z_Elec_General Elec_General { get; set; }


        /// <summary>
        /// Holds the general data for the floor-area measurement section.
        /// </summary>
        public C_Z_Carrez_General Carrez_General { get; set; }
        /// <summary>
        /// Holds the summary rows of the floor-area measurement.
        /// </summary>
        public List<C_Z_Carrez_Resume> Carrez_Mesurage_Resume { get; set; }
        /// <summary>
        /// Holds the detail rows of the floor-area measurement.
        /// </summary>
        public List<C_Z_Carrez_Details> Carrez_Mesurage_Details { get; set; }
        /// <summary>
        /// This property and the one below share the element type C_Z_Carrez_Triangulation_Mesures.
        /// The one below is the per-room print list, and the two are separate properties.
        /// </summary>
        public List<C_Z_Carrez_Triangulation_Mesures> Carrez_Triangulation_Mesures { get; set; }
        /// <summary>
        /// This list is used for printing per room. It is a separate property from
        /// Carrez_Triangulation_Mesures, so changing that list does not change this one.
        /// </summary>
        public List<C_Z_Carrez_Triangulation_Mesures> Carrez_Triangulation_Mesures_Impression_Piece { get; set; }
        /// <summary>
        /// Gets or sets the carrez documents annexe.
        /// </summary>
        /// <value>The carrez documents annexe.</value>
        public List<C_Z_Documents_Annexes> Carrez_Documents_Annexe { get; set; }



        /// <summary>
        /// Gets or sets DPE_type.
        /// </summary>
        /// <value>The <see cref="C_Z_DPE_Type" /> type of dpe.</value>
        public C_Z_DPE_Type DPE_type { get; set; }
        /// <summary>
        /// Gets or sets DPE_2012_General.
        /// </summary>
        /// <value>The <see cref="C_Z_DPE_2012_General" /> general data 2012 BT.</value>
        public C_Z_DPE_2012_General DPE_2012_General { get; set; }
        /// <summary>
        /// Gets or sets the DPE_2012_ERE.
        /// </summary>
        /// <value>The <see cref="C_Z_DPE_2012_ERE" /> condition exceptionnelles de reception BT.</value>
        public C_Z_DPE_2012_ERE DPE_2012_ERE { get; set; }
        /// <summary>
        /// Gets or sets a list of compostant.
        /// </summary>
        /// <value>The <see cref="C_Z_Dossier_DPE_Composants" /> Constituants DPE.</value>
        public List<C_Z_Dossier_DPE_Composants> DPE_2012_Composants { get; set; }
        /// <summary>
        /// Gets or sets a list of amelioration.
        /// </summary>
        /// <value>The <see cref="C_Z_DPE_Amelioration" /> List of improvement DPE 2012.</value>
        public List<C_Z_DPE_Amelioration> DPE_2012_Ameliorations { get; set; }
        /// <summary>
        /// Gets or sets the details caclul table.
        /// </summary>
        /// <value>The <see cref="C_Z_DPE_2012_Calcul_Details" />  the details caclul table.</value>
        public List<C_Z_DPE_2012_Calcul_Details> DPE_2012_Details_Calcul_Liste_Complete { get; set; }
        /// <summary>
        /// Gets or sets the details generer table.
        /// </summary>
        /// <value>The <see cref="C_Z_DPE_2012_Calcul_Details" />  the details caclul to generate table.</value>
        public List<C_Z_DPE_2012_Calcul_Details> DPE_2012_Details_Calcul { get; set; }
        /// <summary>
        /// Gets or sets the details ERE table.
        /// </summary>
        /// <value>The <see cref="C_Z_DPE_2012_Calcul_Details" />  the details ERE table.</value>
        public List<C_Z_DPE_2012_Calcul_Details> DPE_2012_Details_Calcul_ERE { get; set; }
        /// <summary>
        /// Gets or sets the details reel table.
        /// </summary>
        /// <value>The <see cref="C_Z_DPE_2012_Calcul_Details" />  the details reel table.</value>
        public List<C_Z_DPE_2012_Calcul_Details> DPE_2012_Details_Calcul_Reel { get; set; }
        /// <summary>
        /// Gets or sets the details caclul table.
        /// </summary>
        /// <value>The <see cref="C_Z_DPE_2012_Calcul_Details" />  the details caclul table.</value>
        public List<C_Z_DPE_2012_Calcul_Details> DPE_2012_Details_Calcul_a_generer { get; set; }
        /// <summary>
        /// Gets or sets the details table HSP.
        /// </summary>
        /// <value>The <see cref="C_Z_DPE_2012_HSP_Details" />  the details HSP table.</value>
        public List<C_Z_DPE_2012_HSP_Details> DPE_2012_Details_HSP_Calcul { get; set; }

        /// <summary>
        /// Gets or sets DPE_2020_General.
        /// </summary>
        /// <value>The <see cref="C_Z_DPE_2020_General" /> general data 2020 BT.</value>
        public C_Z_DPE_2020_General DPE_2020_General { get; set; }
        /// <summary>
        /// Gets or sets the DPE_2020_ERE.
        /// </summary>
        /// <value>The <see cref="C_Z_DPE_2012_ERE" /> condition exceptionnelles de reception BT.</value>
        public C_Z_DPE_2012_ERE DPE_2020_ERE { get; set; }
        /// <summary>
        /// Gets or sets a list of compostant.
        /// </summary>
        /// <value>The <see cref="C_Z_DPE_2020_Composants" /> Constituants DPE.</value>
        public List<C_Z_DPE_2020_Composants> DPE_2020_Composants { get; set; }
        /// <summary>
        /// Gets or sets a list of amelioration.
        /// </summary>
        /// <value>The <see cref="C_Z_DPE_2020_Amelioration_Tertiaire" /> List of improvement DPE Tertiaire 2020.</value>
        public List<C_Z_DPE_2020_Amelioration_Tertiaire> DPE_2020_Ameliorations_Tertiaire { get; set; }
        /// <summary>
        /// Gets or sets a list of cart display for ecart reperage.
        /// </summary>
        /// <value>The <see cref="C_Z_DPE_2020_Ecart_Reperage" /> DPE Ecart Reperage display cart table.</value>
        public List<C_Z_DPE_2020_Ecart_Reperage> DPE_2020_Ecart_Reperage { get; set; }
        /// <summary>
        /// Gets or sets a list of lexique definitions.
        /// </summary>
        /// <value>The <see cref="C_Z_DPE_2020_Lexique_Definition" /> DPE Lexique Definition table.</value>
        public List<C_Z_DPE_2020_Lexique_Definition> DPE_2020_Lexique_Definition { get; set; }
        /// <summary>
        /// Gets or sets a list of amancement thermal bridge in calcul method manuel.
        /// </summary>
        /// <value>The <see cref="C_Z_DPE_2020_PontThermiquesManuels" />  the manual thermal bridges table.</value>
        public List<C_Z_DPE_2020_PontThermiquesManuels> DPE_2020_PontThermiquesManuels { get; set; }
        /// <summary>
        /// Gets or sets the details caclul table.
        /// </summary>
        /// <value>The <see cref="C_Z_DPE_2020_Calcul_Details" />  the details caclul table.</value>
        public List<C_Z_DPE_2020_Calcul_Details> DPE_2020_Details_Calcul { get; set; }
        /// <summary>
        /// Gets or sets the details caclul table.
        /// </summary>
        /// <value>The <see cref="C_Z_DPE_2020_Calcul_Details" />  the details restants à générer table.</value>
        public List<C_Z_DPE_2020_Calcul_Details> DPE_2020_Details_Calcul_a_generer { get; set; }
        /// <summary>
        /// Gets or sets the zone batiment table.
        /// </summary>
        /// <value>The <see cref="C_DPE2020_Zone" />  the details Zone Batiment Résidentiel table.</value>
        public List<C_DPE2020_Zone> DPE_2020_Zone_Batiment { get; set; }
        /// <summary>
        /// Gets or sets the details table HSP.
        /// </summary>
        /// <value>The <see cref="C_Z_DPE_2012_HSP_Details" />  the details HSP table.</value>
        public List<C_Z_DPE_2012_HSP_Details> DPE_2020_Details_HSP_Calcul { get; set; }
        /// <summary>
        /// Gets or sets the justificatifs table.
        /// </summary>
        /// <value>The <see cref="C_Z_DPE_2020_Justificatifs" />  the justificatifs table.</value>
        public List<C_Z_DPE_2020_Justificatifs> DPE_2020_Justificatifs { get; set; }
        /// <summary>
        /// Gets or sets the senario details.
        /// </summary>
        /// <value>The <see cref="C_Z_DPE_2020_Senario_Details" />  the senario details.</value>
        public C_Z_DPE_2020_Senario_Details DPE_2020_Senario_Details { get; set; }
        /// <summary>
        /// Gets or sets the Gestion entretien.
        /// </summary>
        /// <value>The <see cref="C_Z_DPE_2020_Gestion_Entretien" />  the gestion entretien table.</value>
        public List<C_Z_DPE_2020_Gestion_Entretien> DPE_2020_Gestion_Entretien { get; set; }

        /// <summary>
        /// Gets or sets the zones homogenes table.
        /// </summary>
        /// <value>The <see cref="C_Z_DPE_2020_Zones_homogenes" />  the details homogenes table.</value>
        public List<C_Z_DPE_2020_Zones_homogenes> DPE_2020_Zones_homogenes { get; set; }
        /// <summary>
        /// Holds the records linking walls to homogeneous zones in the 2020 energy performance
        /// survey. The lookup method below does not read this list. It searches only
        /// DPE_2020_Zones_homogenes, so changing this list has no effect on what that method
        /// returns.
        /// </summary>
        public List<C_Z_DPE_2020_Zones_homogenes_Appartenance_Paroies> DPE_2020_Zones_homogenes_Appartenance_Paroies { get; set; }
        /// <summary>
        /// Holds the sampling reasons for the 2020 energy performance survey. Like the other
        /// auto-properties in this class, it is not given a value here and stays null until
        /// something assigns it.
        /// </summary>
        public List<C_Z_DPE_2020_Echantillonage_Motif> DPE_2020_Echantillonage_Motif { get; set; }
        /// <summary>
        /// Gets or sets the dpe 2020 documents annexe.
        /// </summary>
        /// <value>The dpe 2020 documents annexe.</value>
        public List<C_Z_Documents_Annexes> DPE_2020_Documents_Annexe { get; set; }

        /// <summary>
        /// Returns the first homogeneous zone whose ClefZhParaiFen equals the given component key,
        /// or null when no zone matches. If several zones carry the same key, only the earliest one
        /// in list order is returned, so the order of DPE_2020_Zones_homogenes decides which zone
        /// wins.
        /// </summary>
        public C_Z_DPE_2020_Zones_homogenes RecupererZoneHomogeneParClefComposant(string clefComposant)
        {
            // The comparison uses string equality, so it is case-sensitive and ordinal. A null key
            // matches only zones whose ClefZhParaiFen is also null. This line throws when
            // DPE_2020_Zones_homogenes itself is null, so that list must be assigned before any
            // lookup is made.
            return DPE_2020_Zones_homogenes
                   .FirstOrDefault(zone => zone.ClefZhParaiFen == clefComposant);
        }
        /// <summary>
        /// Gets or sets the DPE_2006_General.
        /// </summary>
        /// <value>The <see cref="C_Z_DPE_2006_General" /> general parameters DPE 2006.</value>
        public C_Z_DPE_2006_General DPE_2006_General { get; set; }
        /// <summary>
        /// Gets or sets the DPE_2006_General2.
        /// </summary>
        /// <value>The <see cref="C_Z_DPE_2006_General_2" /> general parameters DPE 2006 part 2.</value>
        public C_Z_DPE_2006_General_2 DPE_2006_General2 { get; set; }
        /// <summary>
        /// Gets or sets the DPE_2006_Num_Reco_a_imprimer.
        /// </summary>
        /// <value>The recommendation number to print.</value>
        public int DPE_2006_Num_Reco_a_imprimer { get; set; }
        /// <summary>
        /// Gets or sets DPE_2006_Composants.
        /// </summary>
        /// <value>The <see cref="C_Z_DPE_2006_Parametres" /> List of building components DPE 2006.</value>
        public List<C_Z_DPE_2006_Parametres> DPE_2006_Composants { get; set; }
        /// <summary>
        /// Gets or sets DPE_2006_Composants_2.
        /// </summary>
        /// <value>The <see cref="C_Z_DPE_2006_Parametres_2" /> List of components DPE 2006 part 2.</value>
        public List<C_Z_DPE_2006_Parametres_2> DPE_2006_Composants_2 { get; set; }
        /// <summary>
        /// Gets or sets DPE_2006_Ameliorations.
        /// </summary>
        /// <value>The <see cref="C_Z_DPE_2006_Amelioration" /> List of improvements DPE 2006.</value>
        public List<C_Z_DPE_2006_Amelioration> DPE_2006_Ameliorations { get; set; }

        /// <summary>
        /// Gets or sets DPEG_General.
        /// </summary>
        /// <value>The <see cref="C_Z_DPEG_General" /> DPEG General informations</value>
        public C_Z_DPEG_General DPEG_General { get; set; }
        /// <summary>
        /// Gets or sets DPEG_Recommandations.
        /// </summary>
        /// <value>The <see cref="C_Z_DPEG_Recommandations" /> List of recommandations.</value>
        public List<C_Z_DPEG_Recommandations> DPEG_Recommandations { get; set; }
        /// <summary>
        /// Gets or sets DPEG_Non_Conformite.
        /// </summary>
        /// <value>The <see cref="C_Z_DPEG_Non_Conformite" /> List of non conformite.</value>
        public List<C_Z_DPEG_Non_Conformite> DPEG_Non_Conformite { get; set; }
        /// <summary>
        /// Gets or sets DPEG_Travaux.
        /// </summary>
        /// <value>The <see cref="C_Z_DPEG_Travaux" /> List of works DPEG.</value>
        public List<C_Z_DPEG_Travaux> DPEG_Travaux { get; set; }

        /// <summary>
        /// Gets or sets the Etalonnage CREP.
        /// </summary>
        /// <value>The <see cref="C_Z_CREP_Etalonnage" />  the Etalonnage table.</value>
        public List<C_Z_CREP_Etalonnage> CREP_Liste_Etalonnage { get; set; }

        /// <summary>
        /// Gets or sets the liste reperage.
        /// </summary>
        /// <value>The <see cref="C_Z_CREP" /> liste des sites in CREP dossier.</value>
        public List<C_Z_CREP> CREP_Liste_Reperage { get; set; }

        /// <summary>
        /// Gets or sets the liste reperage.
        /// </summary>
        /// <value>The <see cref="C_Z_CREP_Labo" /> liste des sites envoi au labo in CREP dossier.</value>
        public List<C_Z_CREP_Labo> CREP_Liste_Reperage_Labo { get; set; }
        /// <summary>
        /// Gets or sets the list of Room not inspected.
        /// </summary>
        /// <value>The <see cref="C_Z_CREP_Pieces_Non_Visites" /> List of Room not inspected in CREP dossier.</value>
        public List<C_Z_CREP_Pieces_Non_Visites> CREP_Liste_Pieces_Non_Mesurees { get; set; }

        /// <summary>
        /// Gets or sets the list of summary by UD.
        /// </summary>
        /// <value>The <see cref="C_Z_CREP_recap_UD" /> List of summary by UD in CREP dossier.</value>
        public List<C_Z_CREP_recap_UD> CREP_Recap_UD { get; set; }

    }

}
