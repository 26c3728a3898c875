/*
 * Holds one flat record of DPEG form data as text. Each private field backs one public property
 * whose getter returns that field and whose setter overwrites it, with no validation, conversion
 * or side effect. Members prefixed Chk_ carry check-box states and those prefixed Txt_ carry typed
 * values, but all are plain strings, and each is null until something assigns it. The public
 * parameterless constructor and the public read/write properties fit what XmlSerializer needs to
 * create an instance and fill it property by property. No property depends on another, so they can
 * be set in any order.
 */
namespace Torlavo.Virtualisation
{
    /// <summary>
    /// Classe empty instanciée lors de l'ouverture d'un fichier .reh : va servir à stocker les datas du reh pour construire le fichier json lors de l'envoi
    /// </summary>
    public class C_Z_DPEG_General
    {
        /// <summary>
        /// Whole-building flag, the counterpart of the partial-lot flag and the part-detail text
        /// declared further down. Because it is a string rather than a bool, its checked state is
        /// simply the text it holds. Nothing here stops it and Chk_DPEG_Lot_Partiel from both
        /// holding a checked value.
        /// </summary>
        private string _Chk_DPEG_Batiment_entier;

        /// <summary>
        /// Existing-building consumption method choices use one string field per option instead of
        /// one enum field, so this class does not enforce that only one is chosen. Setting Factures
        /// does not clear Aucune. Code that reads them must decide what to do when several options
        /// are set, or none.
        /// </summary>
        private string _Chk_DPEG_Conso_Existant_Methode_Aucune;
        private string _Chk_DPEG_Conso_Existant_Methode_EDL;
        private string _Chk_DPEG_Conso_Existant_Methode_Factures;
        private string _Chk_DPEG_Conso_Existant_Methode_Factures_depart;
        private string _Chk_DPEG_Conso_Existant_Methode_IndexCompteur;
        private string _Chk_DPEG_Conso_Existant_Methode_fin;

        /// <summary>
        /// New-build method choices: the Autre and RTG options are separate flags, so both can be
        /// set at once. The Autre_Details field that follows has a Chk_ prefix, but it is a string
        /// like every other member and gets no special handling.
        /// </summary>
        private string _Chk_DPEG_Conso_Neuf_Methode_Autre;
        private string _Chk_DPEG_Conso_Neuf_Methode_Autre_Details;
        private string _Chk_DPEG_Conso_Neuf_Methode_RTG;
        /// <summary>
        /// Envelope assessment scales for BaiesEtancheite, Baies, Facade and Toiture keep one flag
        /// per level from 1 to 4, not a single level number. Finding the chosen level means testing
        /// the four flags in turn. If Eval_1 to Eval_4 are all null, no level is recorded, and if
        /// two are set, both stay set.
        /// </summary>
        private string _Chk_DPEG_Enveloppe_BaiesEtancheite_Eval_1;
        private string _Chk_DPEG_Enveloppe_BaiesEtancheite_Eval_2;
        private string _Chk_DPEG_Enveloppe_BaiesEtancheite_Eval_3;
        private string _Chk_DPEG_Enveloppe_BaiesEtancheite_Eval_4;
        private string _Chk_DPEG_Enveloppe_Baies_Eval_1;
        private string _Chk_DPEG_Enveloppe_Baies_Eval_2;
        private string _Chk_DPEG_Enveloppe_Baies_Eval_3;
        private string _Chk_DPEG_Enveloppe_Baies_Eval_4;
        /// <summary>
        /// Brasseur assessment for day and for night, each split into Oui, Non and Moyen flags. The
        /// night group spells its middle option moyen in lower case while the day group uses Moyen.
        /// Property names follow field names, so those spellings must be kept wherever names are
        /// matched as text.
        /// </summary>
        private string _Chk_DPEG_Enveloppe_Confort_Brasseur_jour_Eval_Moyen;
        private string _Chk_DPEG_Enveloppe_Confort_Brasseur_jour_Eval_Non;
        private string _Chk_DPEG_Enveloppe_Confort_Brasseur_jour_Eval_Oui;
        private string _Chk_DPEG_Enveloppe_Confort_Brasseur_nuit_Eval_moyen;
        private string _Chk_DPEG_Enveloppe_Confort_Brasseur_nuit_Eval_Non;
        private string _Chk_DPEG_Enveloppe_Confort_Brasseur_nuit_Eval_Oui;
        /// <summary>
        /// Ventilation levels use the same four-flag scheme as the envelope scales. They go with
        /// the wind text fields vent_dominant, sous_vent, vent_travers1 and vent_travers2 declared
        /// further down, but no code here links the flags to the texts.
        /// </summary>
        private string _Chk_DPEG_Enveloppe_Confort_Ventilation_vent_Eval_1;
        private string _Chk_DPEG_Enveloppe_Confort_Ventilation_vent_Eval_2;
        private string _Chk_DPEG_Enveloppe_Confort_Ventilation_vent_Eval_3;

        private string _Chk_DPEG_Enveloppe_Confort_Ventilation_vent_Eval_4;
        private string _Chk_DPEG_Enveloppe_Facade_Eval_1;
        private string _Chk_DPEG_Enveloppe_Facade_Eval_2;
        private string _Chk_DPEG_Enveloppe_Facade_Eval_3;
        private string _Chk_DPEG_Enveloppe_Facade_Eval_4;

        private string _Chk_DPEG_Enveloppe_Toiture_Eval_1;
        private string _Chk_DPEG_Enveloppe_Toiture_Eval_2;
        private string _Chk_DPEG_Enveloppe_Toiture_Eval_3;
        private string _Chk_DPEG_Enveloppe_Toiture_Eval_4;
        /// <summary>
        /// Brasseur presence in climatised and in non-climatised rooms is kept in two independent
        /// flags, so both can be set, or neither.
        /// </summary>
        private string _Chk_DPEG_Equipement_Brasseur_locaux_clim;
        private string _Chk_DPEG_Equipement_Brasseur_locaux_nonclim;
        /// <summary>
        /// Air-conditioning units are modelled as five fixed slots, clim1 to clim5. Each slot has a
        /// flag for every type (autre, inverter, monobloc, multisplit, split) and matching Txt_
        /// fields for puissance_froid, rendement and prochaine_inspection. There is no collection,
        /// so a sixth unit has no slot. A value is linked to a type only by the shared slot number.
        /// </summary>
        private string _Chk_DPEG_Equipement_Clim_autre_clim1;
        private string _Chk_DPEG_Equipement_Clim_autre_clim2;
        private string _Chk_DPEG_Equipement_Clim_autre_clim3;
        private string _Chk_DPEG_Equipement_Clim_autre_clim4;
        private string _Chk_DPEG_Equipement_Clim_autre_clim5;
        private string _Chk_DPEG_Equipement_Clim_inverter_clim1;
        private string _Chk_DPEG_Equipement_Clim_inverter_clim2;
        private string _Chk_DPEG_Equipement_Clim_inverter_clim3;
        private string _Chk_DPEG_Equipement_Clim_inverter_clim4;
        private string _Chk_DPEG_Equipement_Clim_inverter_clim5;
        private string _Chk_DPEG_Equipement_Clim_monobloc_clim1;
        private string _Chk_DPEG_Equipement_Clim_monobloc_clim2;
        private string _Chk_DPEG_Equipement_Clim_monobloc_clim3;
        private string _Chk_DPEG_Equipement_Clim_monobloc_clim4;
        private string _Chk_DPEG_Equipement_Clim_monobloc_clim5;
        private string _Chk_DPEG_Equipement_Clim_multisplit_clim1;
        private string _Chk_DPEG_Equipement_Clim_multisplit_clim2;
        private string _Chk_DPEG_Equipement_Clim_multisplit_clim3;
        private string _Chk_DPEG_Equipement_Clim_multisplit_clim4;
        private string _Chk_DPEG_Equipement_Clim_multisplit_clim5;
        /// <summary>
        /// EER, SEER and standard are single flags for the whole record, not repeated per slot. The
        /// five rendement_climN values therefore share one set of these flags.
        /// </summary>
        private string _Chk_DPEG_Equipement_Clim_rendement_EER;
        private string _Chk_DPEG_Equipement_Clim_rendement_SEER;
        private string _Chk_DPEG_Equipement_Clim_rendement_standard;
        private string _Chk_DPEG_Equipement_Clim_split_clim1;
        private string _Chk_DPEG_Equipement_Clim_split_clim2;
        private string _Chk_DPEG_Equipement_Clim_split_clim3;
        private string _Chk_DPEG_Equipement_Clim_split_clim4;
        private string _Chk_DPEG_Equipement_Clim_split_clim5;

        /// <summary>
        /// Divers equipment flags. The Autres flag pairs with the Txt_DPEG_Equipement_Divers_Autres
        /// text further down, but the two are stored independently. The text can be present while
        /// the flag is unset, or the reverse.
        /// </summary>
        private string _Chk_DPEG_Equipement_Divers_Autres;
        private string _Chk_DPEG_Equipement_Divers_blanchisserie;
        private string _Chk_DPEG_Equipement_Divers_eclairage;
        private string _Chk_DPEG_Equipement_Divers_piscine;
        private string _Chk_DPEG_Equipement_Divers_restaurent;
        /// <summary>
        /// Solar hot-water options come as pairs: Appoint_elec oui/non, and defaut/calcule for
        /// Rendement and for Tx_couverture_solaire. Each pair matches a Txt_ value field below, and
        /// no pair is tied together by code here.
        /// </summary>
        private string _Chk_DPEG_Equipement_ECS_Solaire_Appoint_elec_non;
        private string _Chk_DPEG_Equipement_ECS_Solaire_Appoint_elec_oui;
        private string _Chk_DPEG_Equipement_ECS_Solaire_Rendement_calcule;
        private string _Chk_DPEG_Equipement_ECS_Solaire_Rendement_Defaut;
        private string _Chk_DPEG_Equipement_ECS_Solaire_Tx_couverture_solaire_calcule;
        private string _Chk_DPEG_Equipement_ECS_Solaire_Tx_couverture_solaire_defaut;
        /// <summary>
        /// Production flags autoconsommation and reinjection are separate strings. They sit beside
        /// the PUCrete, Stockage and Valeur text fields, and nothing here makes one flag exclude
        /// the other.
        /// </summary>
        private string _Chk_DPEG_Equipement_Production_autoconsommation;
        private string _Chk_DPEG_Equipement_Production_reinjection;
        /// <summary>
        /// Ventilation type flags naturelle, VMC_Double and VMCSimple each stand alone. Setting one
        /// clears none of the others.
        /// </summary>
        private string _Chk_DPEG_Equipement_Ventillation_naturelle;
        private string _Chk_DPEG_Equipement_Ventillation_VMC_Double;

        private string _Chk_DPEG_Equipement_Ventillation_VMCSimple;

        /// <summary>
        /// Usage intensity unit flags (Eleves, Lits, nuitee, poste_travail) go with the single
        /// Txt_DPEG_Usage_Intensiteusage value. That value carries no unit of its own, so its
        /// meaning depends on which flag is set alongside it.
        /// </summary>
        private string _Chk_DPEG_Usage_Intensiteusage_Eleves;
        private string _Chk_DPEG_Usage_Intensiteusage_Lits;
        private string _Chk_DPEG_Usage_Intensiteusage_nuitee;
        private string _Chk_DPEG_Usage_Intensiteusage_poste_travail;

        /// <summary>
        /// Partial-lot flag, the counterpart of Chk_DPEG_Batiment_entier. The part it concerns is
        /// described in Txt_DPEG_Detail_Partie_Batiment, which is stored separately.
        /// </summary>
        private string _Chk_DPEG_Lot_Partiel;

        /// <summary>
        /// Free comment text. The setter only assigns, so any length and any content is kept as
        /// given.
        /// </summary>
        private string _Txt_DPEG_Commentaires_Libre;

        /// <summary>
        /// Existing-building results form a grid: three rows (EF, EP, GES) by four columns (Total,
        /// ConsoCollectif, ConsoPrivative, ProdElec), with one string field per cell. Total is
        /// stored, not computed. With ConsoCollectif "80" and ConsoPrivative "20", Total keeps
        /// whatever was assigned to it, whether or not that is "100".
        /// </summary>
        private string _Txt_DPEG_Conso_Existant_EF_Total;

        private string _Txt_DPEG_Conso_Existant_EF_ConsoCollectif;

        private string _Txt_DPEG_Conso_Existant_EF_ConsoPrivative;

        private string _Txt_DPEG_Conso_Existant_EF_ProdElec;

        private string _Txt_DPEG_Conso_Existant_EP_Total;

        private string _Txt_DPEG_Conso_Existant_EP_ConsoCollectif;

        private string _Txt_DPEG_Conso_Existant_EP_ConsoPrivative;

        private string _Txt_DPEG_Conso_Existant_EP_ProdElec;

        /// <summary>
        /// GES row of the grid. Like the EF and EP rows it is held as text, so a value such as
        /// "12,5" keeps its comma. Any conversion to a number, with its culture rules, happens in
        /// the code that reads it.
        /// </summary>
        private string _Txt_DPEG_Conso_Existant_GES_Total;

        private string _Txt_DPEG_Conso_Existant_GES_ConsoCollectif;

        private string _Txt_DPEG_Conso_Existant_GES_ConsoPrivative;

        private string _Txt_DPEG_Conso_Existant_GES_ProdElec;

        /// <summary>
        /// New-build results use the same EF/EP/GES rows, split by use instead: Autres_Usages,
        /// Clim, ECS, Eclairage, TOTAL and ProdElec.
        /// </summary>
        private string _Txt_DPEG_Conso_Neuf_EF_Autres_Usages;

        private string _Txt_DPEG_Conso_Neuf_EF_Clim;

        private string _Txt_DPEG_Conso_Neuf_EF_ECS;

        private string _Txt_DPEG_Conso_Neuf_EF_Eclairage;

        /// <summary>
        /// TOTAL is stored on its own. Nothing adds Autres_Usages, Clim, ECS and Eclairage into it,
        /// so the four parts and the total can disagree.
        /// </summary>
        private string _Txt_DPEG_Conso_Neuf_EF_TOTAL;

        /// <summary>
        /// The new-build grid and the existing-building grid each have their own ProdElec fields.
        /// Setting one never touches the other.
        /// </summary>
        private string _Txt_DPEG_Conso_Neuf_EF_ProdElec;

        private string _Txt_DPEG_Conso_Neuf_EP_Autres_Usages;

        private string _Txt_DPEG_Conso_Neuf_EP_Clim;

        private string _Txt_DPEG_Conso_Neuf_EP_ECS;

        private string _Txt_DPEG_Conso_Neuf_EP_Eclairage;

        private string _Txt_DPEG_Conso_Neuf_EP_TOTAL;

        private string _Txt_DPEG_Conso_Neuf_EP_ProdElec;

        private string _Txt_DPEG_Conso_Neuf_GES_Autres_Usages;

        private string _Txt_DPEG_Conso_Neuf_GES_Clim;

        private string _Txt_DPEG_Conso_Neuf_GES_ECS;

        private string _Txt_DPEG_Conso_Neuf_GES_Eclairage;

        private string _Txt_DPEG_Conso_Neuf_GES_TOTAL;

        private string _Txt_DPEG_Conso_Neuf_GES_ProdElec;

        /// <summary>
        /// Validity date kept as text, with no date type and no parsing. Its format is whatever was
        /// assigned, and an invalid date is stored as readily as a valid one.
        /// </summary>
        private string _Txt_DPEG_Date_Validite;

        /// <summary>
        /// Describes the building part that goes with the partial-lot flag. It is not cleared when
        /// Chk_DPEG_Batiment_entier is set, so readers must check the flags before using it.
        /// </summary>
        private string _Txt_DPEG_Detail_Partie_Batiment;

        /// <summary>
        /// Envelope descriptions give Baies, Facade and Toiture each a Composition, an Isolation
        /// and a solar-protection text field. Each is independent of the Eval flags for the same
        /// element.
        /// </summary>
        private string _Txt_DPEG_Enveloppe_Baies_Composition;

        private string _Txt_DPEG_Enveloppe_Baies_Isolation;

        private string _Txt_DPEG_Enveloppe_Baies_ProtectionSolaire;

        /// <summary>
        /// Wind-related ventilation texts (sous_vent, vent_dominant, vent_travers1, vent_travers2)
        /// are plain strings. A direction or a yes/no answer is kept exactly as typed.
        /// </summary>
        private string _Txt_DPEG_Enveloppe_Confort_Ventilation_sous_vent;

        private string _Txt_DPEG_Enveloppe_Confort_Ventilation_vent_dominant;

        private string _Txt_DPEG_Enveloppe_Confort_Ventilation_vent_travers1;

        private string _Txt_DPEG_Enveloppe_Confort_Ventilation_vent_travers2;

        private string _Txt_DPEG_Enveloppe_Facade_Composition;

        private string _Txt_DPEG_Enveloppe_Facade_Isolation;

        /// <summary>
        /// The Facade protection field is spelled ProtectionsSolaire, unlike the Baies and Toiture
        /// ones. Its property carries the same spelling, so anything that looks up properties by
        /// name must use it as written.
        /// </summary>
        private string _Txt_DPEG_Enveloppe_Facade_ProtectionsSolaire;

        private string _Txt_DPEG_Enveloppe_Toiture_Composition;

        private string _Txt_DPEG_Enveloppe_Toiture_Isolation;

        private string _Txt_DPEG_Enveloppe_Toiture_ProtectionSolaire;
        /// <summary>
        /// Text for the autre air-conditioning type. There is one such field for the whole record,
        /// although each of the five slots has its own autre flag.
        /// </summary>
        private string _Txt_DPEG_Equipement_Clim_autre_type;
        /// <summary>
        /// Next inspection per slot, held as text like the validity date, so no date check is made.
        /// </summary>
        private string _Txt_DPEG_Equipement_Clim_prochaine_inspection_clim1;
        private string _Txt_DPEG_Equipement_Clim_prochaine_inspection_clim2;
        private string _Txt_DPEG_Equipement_Clim_prochaine_inspection_clim3;
        private string _Txt_DPEG_Equipement_Clim_prochaine_inspection_clim4;
        private string _Txt_DPEG_Equipement_Clim_prochaine_inspection_clim5;
        /// <summary>
        /// Cooling power per slot. No unit is attached to the value. A null slot means nothing was
        /// assigned, while an empty string means it was assigned empty.
        /// </summary>
        private string _Txt_DPEG_Equipement_Clim_puissance_froid_clim1;
        private string _Txt_DPEG_Equipement_Clim_puissance_froid_clim2;
        private string _Txt_DPEG_Equipement_Clim_puissance_froid_clim3;
        private string _Txt_DPEG_Equipement_Clim_puissance_froid_clim4;
        private string _Txt_DPEG_Equipement_Clim_puissance_froid_clim5;
        /// <summary>
        /// Rendement value per slot, read together with the shared EER, SEER and standard flags
        /// declared above.
        /// </summary>
        private string _Txt_DPEG_Equipement_Clim_rendement_clim1;
        private string _Txt_DPEG_Equipement_Clim_rendement_clim2;
        private string _Txt_DPEG_Equipement_Clim_rendement_clim3;
        private string _Txt_DPEG_Equipement_Clim_rendement_clim4;
        private string _Txt_DPEG_Equipement_Clim_rendement_clim5;

        private string _Txt_DPEG_Equipement_Divers_Autres;

        /// <summary>
        /// Solar hot-water figures: Rendement and Tx_couverture_solaire pair with their
        /// defaut/calcule flags, while Surface and Volume have no flag of their own.
        /// </summary>
        private string _Txt_DPEG_Equipement_ECS_Solaire_Rendement;

        private string _Txt_DPEG_Equipement_ECS_Solaire_Surface;

        private string _Txt_DPEG_Equipement_ECS_Solaire_Tx_couverture_solaire;

        private string _Txt_DPEG_Equipement_ECS_Solaire_Volume;

        /// <summary>
        /// Production figures PUCrete, Stockage and Valeur are held as text next to the
        /// autoconsommation and reinjection flags. Nothing checks that a figure is present when a
        /// flag is set.
        /// </summary>
        private string _Txt_DPEG_Equipement_Production_PUCrete;

        private string _Txt_DPEG_Equipement_Production_Stockage;

        private string _Txt_DPEG_Equipement_Production_Valeur;

        /// <summary>
        /// Efficiency indices for Clim, Confort_Thermique, Eclairage and ECS are stored values.
        /// They are not derived from the consumption fields above, and changing those fields leaves
        /// these indices unchanged.
        /// </summary>
        private string _Txt_DPEG_Indice_Efficacite_Clim;

        private string _Txt_DPEG_Indice_Efficacite_Confort_Thermique;

        private string _Txt_DPEG_Indice_Efficacite_Eclairage;

        private string _Txt_DPEG_Indice_Efficacite_ECS;

        /// <summary>
        /// Additional information text, kept apart from Txt_DPEG_Commentaires_Libre. The two fields
        /// are never merged.
        /// </summary>
        private string _Txt_DPEG_Informations_Complementaires;

        /// <summary>
        /// The DPE nature, the DPE type and the building type are free strings, not enums, so this
        /// class does not restrict which values they accept.
        /// </summary>
        private string _Txt_DPEG_Nature_DPE;

        /// <summary>
        /// Floor and climatised surfaces are text and are never compared. Surface_Plancher "150"
        /// with Surface_Climatisee "200" is stored as given, even though the climatised figure is
        /// larger.
        /// </summary>
        private string _Txt_DPEG_Surface_Climatisee;

        private string _Txt_DPEG_Surface_Plancher;

        private string _Txt_DPEG_Type_Batiment;

        private string _Txt_DPEG_Type_DPE;

        /// <summary>
        /// Usage fields (decomposition, schedule, ratio, occupancy rate, set points) are all free
        /// text. The occupation and inoccupation set points are two separate fields with no
        /// ordering check, so "26" and "24" are stored as they are.
        /// </summary>
        private string _Txt_DPEG_Usage_Decomposition_usage;

        private string _Txt_DPEG_Usage_Horaire_occupation;

        private string _Txt_DPEG_Usage_Intensiteusage;

        private string _Txt_DPEG_Usage_Ratio_energetique;

        private string _Txt_DPEG_Usage_Taux_occupation;

        private string _Txt_DPEG_Usage_Temp_consigne_inoccupation;

        private string _Txt_DPEG_Usage_Temp_consigne_occupation;
        /// <summary>
        /// Climatised rooms by night and by day. Like the other counts here they are text, so
        /// nothing requires a digit string.
        /// </summary>
        private string _Txt_DPEG_Equipement_Clim_Pieces_nuit;

        private string _Txt_DPEG_Equipement_Clim_Pieces_jours;
        /// <summary>
        /// Constructeur mais empty! Rempli suite à XmlSerializer apres (cf classe C_DPEG_Creation_Json_ADEME)
        /// </summary>
        public C_Z_DPEG_General() { }

        /// <summary>
        /// Properties expose the fields one to one: each getter returns only its own field, and
        /// each setter only overwrites it, with no check, trim or change notification. Properties
        /// are declared in a different order from the fields, which has no effect on behaviour
        /// here. No attribute maps a property to another element name, so renaming one changes the
        /// name XmlSerializer matches.
        /// </summary>
        public string Txt_DPEG_Detail_Partie_Batiment { get => _Txt_DPEG_Detail_Partie_Batiment; set => _Txt_DPEG_Detail_Partie_Batiment = value; }
        public string Chk_DPEG_Lot_Partiel { get => _Chk_DPEG_Lot_Partiel; set => _Chk_DPEG_Lot_Partiel = value; }
        public string Chk_DPEG_Batiment_entier { get => _Chk_DPEG_Batiment_entier; set => _Chk_DPEG_Batiment_entier = value; }
        /// <summary>
        /// Null means the property was never assigned, and an empty string means it was assigned
        /// empty. Readers that want to treat the two alike must test for both, for example with
        /// string.IsNullOrEmpty.
        /// </summary>
        public string Txt_DPEG_Surface_Plancher { get => _Txt_DPEG_Surface_Plancher; set => _Txt_DPEG_Surface_Plancher = value; }
        public string Txt_DPEG_Surface_Climatisee { get => _Txt_DPEG_Surface_Climatisee; set => _Txt_DPEG_Surface_Climatisee = value; }
        public string Txt_DPEG_Date_Validite { get => _Txt_DPEG_Date_Validite; set => _Txt_DPEG_Date_Validite = value; }
        public string Txt_DPEG_Type_Batiment { get => _Txt_DPEG_Type_Batiment; set => _Txt_DPEG_Type_Batiment = value; }
        public string Txt_DPEG_Nature_DPE { get => _Txt_DPEG_Nature_DPE; set => _Txt_DPEG_Nature_DPE = value; }
        public string Txt_DPEG_Type_DPE { get => _Txt_DPEG_Type_DPE; set => _Txt_DPEG_Type_DPE = value; }
        /// <summary>
        /// When the Autre flag is set, its details live in
        /// Chk_DPEG_Conso_Neuf_Methode_Autre_Details a few lines below. The two are read and
        /// written separately.
        /// </summary>
        public string Chk_DPEG_Conso_Neuf_Methode_Autre { get => _Chk_DPEG_Conso_Neuf_Methode_Autre; set => _Chk_DPEG_Conso_Neuf_Methode_Autre = value; }
        public string Chk_DPEG_Conso_Neuf_Methode_RTG { get => _Chk_DPEG_Conso_Neuf_Methode_RTG; set => _Chk_DPEG_Conso_Neuf_Methode_RTG = value; }
        /// <summary>
        /// The three TOTAL properties come first in the property list, but they share no state with
        /// the per-use properties that follow.
        /// </summary>
        public string Txt_DPEG_Conso_Neuf_GES_TOTAL { get => _Txt_DPEG_Conso_Neuf_GES_TOTAL; set => _Txt_DPEG_Conso_Neuf_GES_TOTAL = value; }
        public string Txt_DPEG_Conso_Neuf_EP_TOTAL { get => _Txt_DPEG_Conso_Neuf_EP_TOTAL; set => _Txt_DPEG_Conso_Neuf_EP_TOTAL = value; }
        public string Txt_DPEG_Conso_Neuf_EF_TOTAL { get => _Txt_DPEG_Conso_Neuf_EF_TOTAL; set => _Txt_DPEG_Conso_Neuf_EF_TOTAL = value; }

        public string Txt_DPEG_Conso_Neuf_GES_ProdElec { get => _Txt_DPEG_Conso_Neuf_GES_ProdElec; set => _Txt_DPEG_Conso_Neuf_GES_ProdElec = value; }
        public string Txt_DPEG_Conso_Neuf_EP_ProdElec { get => _Txt_DPEG_Conso_Neuf_EP_ProdElec; set => _Txt_DPEG_Conso_Neuf_EP_ProdElec = value; }
        public string Txt_DPEG_Conso_Neuf_EF_ProdElec { get => _Txt_DPEG_Conso_Neuf_EF_ProdElec; set => _Txt_DPEG_Conso_Neuf_EF_ProdElec = value; }

        public string Txt_DPEG_Conso_Neuf_GES_Autres_Usages { get => _Txt_DPEG_Conso_Neuf_GES_Autres_Usages; set => _Txt_DPEG_Conso_Neuf_GES_Autres_Usages = value; }
        public string Txt_DPEG_Conso_Neuf_EP_Autres_Usages { get => _Txt_DPEG_Conso_Neuf_EP_Autres_Usages; set => _Txt_DPEG_Conso_Neuf_EP_Autres_Usages = value; }

        public string Chk_DPEG_Conso_Neuf_Methode_Autre_Details { get => _Chk_DPEG_Conso_Neuf_Methode_Autre_Details; set => _Chk_DPEG_Conso_Neuf_Methode_Autre_Details = value; }
        public string Txt_DPEG_Conso_Neuf_EF_Autres_Usages { get => _Txt_DPEG_Conso_Neuf_EF_Autres_Usages; set => _Txt_DPEG_Conso_Neuf_EF_Autres_Usages = value; }
        public string Txt_DPEG_Conso_Neuf_GES_Eclairage { get => _Txt_DPEG_Conso_Neuf_GES_Eclairage; set => _Txt_DPEG_Conso_Neuf_GES_Eclairage = value; }
        public string Txt_DPEG_Conso_Neuf_EP_Eclairage { get => _Txt_DPEG_Conso_Neuf_EP_Eclairage; set => _Txt_DPEG_Conso_Neuf_EP_Eclairage = value; }
        public string Txt_DPEG_Conso_Neuf_EF_Eclairage { get => _Txt_DPEG_Conso_Neuf_EF_Eclairage; set => _Txt_DPEG_Conso_Neuf_EF_Eclairage = value; }
        public string Txt_DPEG_Conso_Neuf_GES_ECS { get => _Txt_DPEG_Conso_Neuf_GES_ECS; set => _Txt_DPEG_Conso_Neuf_GES_ECS = value; }
        public string Txt_DPEG_Conso_Neuf_EP_ECS { get => _Txt_DPEG_Conso_Neuf_EP_ECS; set => _Txt_DPEG_Conso_Neuf_EP_ECS = value; }
        public string Txt_DPEG_Conso_Neuf_EF_ECS { get => _Txt_DPEG_Conso_Neuf_EF_ECS; set => _Txt_DPEG_Conso_Neuf_EF_ECS = value; }
        public string Txt_DPEG_Conso_Neuf_GES_Clim { get => _Txt_DPEG_Conso_Neuf_GES_Clim; set => _Txt_DPEG_Conso_Neuf_GES_Clim = value; }
        public string Txt_DPEG_Conso_Neuf_EP_Clim { get => _Txt_DPEG_Conso_Neuf_EP_Clim; set => _Txt_DPEG_Conso_Neuf_EP_Clim = value; }
        public string Txt_DPEG_Conso_Neuf_EF_Clim { get => _Txt_DPEG_Conso_Neuf_EF_Clim; set => _Txt_DPEG_Conso_Neuf_EF_Clim = value; }
        /// <summary>
        /// Existing-method flags as properties. The _fin and _Factures_depart variants are fields
        /// distinct from _Factures, so setting Factures leaves both unchanged.
        /// </summary>
        public string Chk_DPEG_Conso_Existant_Methode_fin { get => _Chk_DPEG_Conso_Existant_Methode_fin; set => _Chk_DPEG_Conso_Existant_Methode_fin = value; }
        public string Chk_DPEG_Conso_Existant_Methode_Factures_depart { get => _Chk_DPEG_Conso_Existant_Methode_Factures_depart; set => _Chk_DPEG_Conso_Existant_Methode_Factures_depart = value; }
        public string Chk_DPEG_Conso_Existant_Methode_Aucune { get => _Chk_DPEG_Conso_Existant_Methode_Aucune; set => _Chk_DPEG_Conso_Existant_Methode_Aucune = value; }
        public string Chk_DPEG_Conso_Existant_Methode_IndexCompteur { get => _Chk_DPEG_Conso_Existant_Methode_IndexCompteur; set => _Chk_DPEG_Conso_Existant_Methode_IndexCompteur = value; }
        public string Chk_DPEG_Conso_Existant_Methode_EDL { get => _Chk_DPEG_Conso_Existant_Methode_EDL; set => _Chk_DPEG_Conso_Existant_Methode_EDL = value; }
        public string Chk_DPEG_Conso_Existant_Methode_Factures { get => _Chk_DPEG_Conso_Existant_Methode_Factures; set => _Chk_DPEG_Conso_Existant_Methode_Factures = value; }
        /// <summary>
        /// Existing-building grid as properties. Each cell is read on its own, so a reader that
        /// needs totals must use the Total properties or add the parts itself after parsing them.
        /// </summary>
        public string Txt_DPEG_Conso_Existant_GES_Total { get => _Txt_DPEG_Conso_Existant_GES_Total; set => _Txt_DPEG_Conso_Existant_GES_Total = value; }
        public string Txt_DPEG_Conso_Existant_EP_Total { get => _Txt_DPEG_Conso_Existant_EP_Total; set => _Txt_DPEG_Conso_Existant_EP_Total = value; }
        public string Txt_DPEG_Conso_Existant_EF_Total { get => _Txt_DPEG_Conso_Existant_EF_Total; set => _Txt_DPEG_Conso_Existant_EF_Total = value; }
        public string Txt_DPEG_Conso_Existant_GES_ProdElec { get => _Txt_DPEG_Conso_Existant_GES_ProdElec; set => _Txt_DPEG_Conso_Existant_GES_ProdElec = value; }
        public string Txt_DPEG_Conso_Existant_EP_ProdElec { get => _Txt_DPEG_Conso_Existant_EP_ProdElec; set => _Txt_DPEG_Conso_Existant_EP_ProdElec = value; }
        public string Txt_DPEG_Conso_Existant_EF_ProdElec { get => _Txt_DPEG_Conso_Existant_EF_ProdElec; set => _Txt_DPEG_Conso_Existant_EF_ProdElec = value; }
        public string Txt_DPEG_Conso_Existant_GES_ConsoCollectif { get => _Txt_DPEG_Conso_Existant_GES_ConsoCollectif; set => _Txt_DPEG_Conso_Existant_GES_ConsoCollectif = value; }
        public string Txt_DPEG_Conso_Existant_EP_ConsoCollectif { get => _Txt_DPEG_Conso_Existant_EP_ConsoCollectif; set => _Txt_DPEG_Conso_Existant_EP_ConsoCollectif = value; }
        public string Txt_DPEG_Conso_Existant_EF_ConsoCollectif { get => _Txt_DPEG_Conso_Existant_EF_ConsoCollectif; set => _Txt_DPEG_Conso_Existant_EF_ConsoCollectif = value; }
        public string Txt_DPEG_Conso_Existant_GES_ConsoPrivative { get => _Txt_DPEG_Conso_Existant_GES_ConsoPrivative; set => _Txt_DPEG_Conso_Existant_GES_ConsoPrivative = value; }
        public string Txt_DPEG_Conso_Existant_EP_ConsoPrivative { get => _Txt_DPEG_Conso_Existant_EP_ConsoPrivative; set => _Txt_DPEG_Conso_Existant_EP_ConsoPrivative = value; }
        public string Txt_DPEG_Conso_Existant_EF_ConsoPrivative { get => _Txt_DPEG_Conso_Existant_EF_ConsoPrivative; set => _Txt_DPEG_Conso_Existant_EF_ConsoPrivative = value; }
        /// <summary>
        /// These four index getters return only stored text. Changing any consumption property does
        /// not update them.
        /// </summary>
        public string Txt_DPEG_Indice_Efficacite_Confort_Thermique { get => _Txt_DPEG_Indice_Efficacite_Confort_Thermique; set => _Txt_DPEG_Indice_Efficacite_Confort_Thermique = value; }
        public string Txt_DPEG_Indice_Efficacite_Eclairage { get => _Txt_DPEG_Indice_Efficacite_Eclairage; set => _Txt_DPEG_Indice_Efficacite_Eclairage = value; }
        public string Txt_DPEG_Indice_Efficacite_ECS { get => _Txt_DPEG_Indice_Efficacite_ECS; set => _Txt_DPEG_Indice_Efficacite_ECS = value; }
        public string Txt_DPEG_Indice_Efficacite_Clim { get => _Txt_DPEG_Indice_Efficacite_Clim; set => _Txt_DPEG_Indice_Efficacite_Clim = value; }
        /// <summary>
        /// Eval flag properties are declared in mixed order, from level 4 down to level 1 across
        /// the elements. The order does not matter, because each property stands alone.
        /// </summary>
        public string Chk_DPEG_Enveloppe_BaiesEtancheite_Eval_4 { get => _Chk_DPEG_Enveloppe_BaiesEtancheite_Eval_4; set => _Chk_DPEG_Enveloppe_BaiesEtancheite_Eval_4 = value; }
        public string Chk_DPEG_Enveloppe_Baies_Eval_4 { get => _Chk_DPEG_Enveloppe_Baies_Eval_4; set => _Chk_DPEG_Enveloppe_Baies_Eval_4 = value; }
        public string Chk_DPEG_Enveloppe_Toiture_Eval_4 { get => _Chk_DPEG_Enveloppe_Toiture_Eval_4; set => _Chk_DPEG_Enveloppe_Toiture_Eval_4 = value; }
        public string Chk_DPEG_Enveloppe_BaiesEtancheite_Eval_3 { get => _Chk_DPEG_Enveloppe_BaiesEtancheite_Eval_3; set => _Chk_DPEG_Enveloppe_BaiesEtancheite_Eval_3 = value; }
        public string Chk_DPEG_Enveloppe_Facade_Eval_4 { get => _Chk_DPEG_Enveloppe_Facade_Eval_4; set => _Chk_DPEG_Enveloppe_Facade_Eval_4 = value; }
        public string Chk_DPEG_Enveloppe_Baies_Eval_3 { get => _Chk_DPEG_Enveloppe_Baies_Eval_3; set => _Chk_DPEG_Enveloppe_Baies_Eval_3 = value; }
        public string Chk_DPEG_Enveloppe_Toiture_Eval_3 { get => _Chk_DPEG_Enveloppe_Toiture_Eval_3; set => _Chk_DPEG_Enveloppe_Toiture_Eval_3 = value; }
        public string Chk_DPEG_Enveloppe_BaiesEtancheite_Eval_2 { get => _Chk_DPEG_Enveloppe_BaiesEtancheite_Eval_2; set => _Chk_DPEG_Enveloppe_BaiesEtancheite_Eval_2 = value; }
        public string Chk_DPEG_Enveloppe_Facade_Eval_3 { get => _Chk_DPEG_Enveloppe_Facade_Eval_3; set => _Chk_DPEG_Enveloppe_Facade_Eval_3 = value; }
        public string Chk_DPEG_Enveloppe_Baies_Eval_2 { get => _Chk_DPEG_Enveloppe_Baies_Eval_2; set => _Chk_DPEG_Enveloppe_Baies_Eval_2 = value; }
        public string Chk_DPEG_Enveloppe_Toiture_Eval_2 { get => _Chk_DPEG_Enveloppe_Toiture_Eval_2; set => _Chk_DPEG_Enveloppe_Toiture_Eval_2 = value; }
        public string Chk_DPEG_Enveloppe_BaiesEtancheite_Eval_1 { get => _Chk_DPEG_Enveloppe_BaiesEtancheite_Eval_1; set => _Chk_DPEG_Enveloppe_BaiesEtancheite_Eval_1 = value; }
        public string Chk_DPEG_Enveloppe_Baies_Eval_1 { get => _Chk_DPEG_Enveloppe_Baies_Eval_1; set => _Chk_DPEG_Enveloppe_Baies_Eval_1 = value; }
        public string Chk_DPEG_Enveloppe_Toiture_Eval_1 { get => _Chk_DPEG_Enveloppe_Toiture_Eval_1; set => _Chk_DPEG_Enveloppe_Toiture_Eval_1 = value; }
        public string Chk_DPEG_Enveloppe_Facade_Eval_1 { get => _Chk_DPEG_Enveloppe_Facade_Eval_1; set => _Chk_DPEG_Enveloppe_Facade_Eval_1 = value; }
        public string Chk_DPEG_Enveloppe_Facade_Eval_2 { get => _Chk_DPEG_Enveloppe_Facade_Eval_2; set => _Chk_DPEG_Enveloppe_Facade_Eval_2 = value; }
        public string Txt_DPEG_Enveloppe_Baies_Isolation { get => _Txt_DPEG_Enveloppe_Baies_Isolation; set => _Txt_DPEG_Enveloppe_Baies_Isolation = value; }
        public string Txt_DPEG_Enveloppe_Toiture_Isolation { get => _Txt_DPEG_Enveloppe_Toiture_Isolation; set => _Txt_DPEG_Enveloppe_Toiture_Isolation = value; }
        public string Txt_DPEG_Enveloppe_Facade_Isolation { get => _Txt_DPEG_Enveloppe_Facade_Isolation; set => _Txt_DPEG_Enveloppe_Facade_Isolation = value; }
        public string Txt_DPEG_Enveloppe_Baies_ProtectionSolaire { get => _Txt_DPEG_Enveloppe_Baies_ProtectionSolaire; set => _Txt_DPEG_Enveloppe_Baies_ProtectionSolaire = value; }
        public string Txt_DPEG_Enveloppe_Toiture_ProtectionSolaire { get => _Txt_DPEG_Enveloppe_Toiture_ProtectionSolaire; set => _Txt_DPEG_Enveloppe_Toiture_ProtectionSolaire = value; }
        public string Txt_DPEG_Enveloppe_Facade_ProtectionsSolaire { get => _Txt_DPEG_Enveloppe_Facade_ProtectionsSolaire; set => _Txt_DPEG_Enveloppe_Facade_ProtectionsSolaire = value; }
        public string Txt_DPEG_Enveloppe_Baies_Composition { get => _Txt_DPEG_Enveloppe_Baies_Composition; set => _Txt_DPEG_Enveloppe_Baies_Composition = value; }
        public string Txt_DPEG_Enveloppe_Toiture_Composition { get => _Txt_DPEG_Enveloppe_Toiture_Composition; set => _Txt_DPEG_Enveloppe_Toiture_Composition = value; }
        public string Txt_DPEG_Enveloppe_Facade_Composition { get => _Txt_DPEG_Enveloppe_Facade_Composition; set => _Txt_DPEG_Enveloppe_Facade_Composition = value; }
        public string Txt_DPEG_Enveloppe_Confort_Ventilation_vent_travers2 { get => _Txt_DPEG_Enveloppe_Confort_Ventilation_vent_travers2; set => _Txt_DPEG_Enveloppe_Confort_Ventilation_vent_travers2 = value; }
        public string Txt_DPEG_Enveloppe_Confort_Ventilation_vent_travers1 { get => _Txt_DPEG_Enveloppe_Confort_Ventilation_vent_travers1; set => _Txt_DPEG_Enveloppe_Confort_Ventilation_vent_travers1 = value; }
        public string Txt_DPEG_Enveloppe_Confort_Ventilation_sous_vent { get => _Txt_DPEG_Enveloppe_Confort_Ventilation_sous_vent; set => _Txt_DPEG_Enveloppe_Confort_Ventilation_sous_vent = value; }
        public string Txt_DPEG_Enveloppe_Confort_Ventilation_vent_dominant { get => _Txt_DPEG_Enveloppe_Confort_Ventilation_vent_dominant; set => _Txt_DPEG_Enveloppe_Confort_Ventilation_vent_dominant = value; }
        public string Chk_DPEG_Enveloppe_Confort_Brasseur_nuit_Eval_Oui { get => _Chk_DPEG_Enveloppe_Confort_Brasseur_nuit_Eval_Oui; set => _Chk_DPEG_Enveloppe_Confort_Brasseur_nuit_Eval_Oui = value; }
        public string Chk_DPEG_Enveloppe_Confort_Brasseur_jour_Eval_Oui { get => _Chk_DPEG_Enveloppe_Confort_Brasseur_jour_Eval_Oui; set => _Chk_DPEG_Enveloppe_Confort_Brasseur_jour_Eval_Oui = value; }
        public string Chk_DPEG_Enveloppe_Confort_Ventilation_vent_Eval_4 { get => _Chk_DPEG_Enveloppe_Confort_Ventilation_vent_Eval_4; set => _Chk_DPEG_Enveloppe_Confort_Ventilation_vent_Eval_4 = value; }
        public string Chk_DPEG_Enveloppe_Confort_Brasseur_nuit_Eval_moyen { get => _Chk_DPEG_Enveloppe_Confort_Brasseur_nuit_Eval_moyen; set => _Chk_DPEG_Enveloppe_Confort_Brasseur_nuit_Eval_moyen = value; }
        public string Chk_DPEG_Enveloppe_Confort_Brasseur_jour_Eval_Moyen { get => _Chk_DPEG_Enveloppe_Confort_Brasseur_jour_Eval_Moyen; set => _Chk_DPEG_Enveloppe_Confort_Brasseur_jour_Eval_Moyen = value; }
        public string Chk_DPEG_Enveloppe_Confort_Ventilation_vent_Eval_3 { get => _Chk_DPEG_Enveloppe_Confort_Ventilation_vent_Eval_3; set => _Chk_DPEG_Enveloppe_Confort_Ventilation_vent_Eval_3 = value; }
        public string Chk_DPEG_Enveloppe_Confort_Ventilation_vent_Eval_2 { get => _Chk_DPEG_Enveloppe_Confort_Ventilation_vent_Eval_2; set => _Chk_DPEG_Enveloppe_Confort_Ventilation_vent_Eval_2 = value; }
        public string Chk_DPEG_Enveloppe_Confort_Brasseur_nuit_Eval_Non { get => _Chk_DPEG_Enveloppe_Confort_Brasseur_nuit_Eval_Non; set => _Chk_DPEG_Enveloppe_Confort_Brasseur_nuit_Eval_Non = value; }
        public string Chk_DPEG_Enveloppe_Confort_Brasseur_jour_Eval_Non { get => _Chk_DPEG_Enveloppe_Confort_Brasseur_jour_Eval_Non; set => _Chk_DPEG_Enveloppe_Confort_Brasseur_jour_Eval_Non = value; }
        public string Txt_DPEG_Equipement_Clim_Pieces_nuit { get => _Txt_DPEG_Equipement_Clim_Pieces_nuit; set => _Txt_DPEG_Equipement_Clim_Pieces_nuit = value; }
        public string Txt_DPEG_Equipement_Clim_Pieces_jours { get => _Txt_DPEG_Equipement_Clim_Pieces_jours; set => _Txt_DPEG_Equipement_Clim_Pieces_jours = value; }
        /// <summary>
        /// Slot properties are listed from clim5 down to clim1. As with the fields, slot N of one
        /// group relates to slot N of another only through its number.
        /// </summary>
        public string Txt_DPEG_Equipement_Clim_prochaine_inspection_clim5 { get => _Txt_DPEG_Equipement_Clim_prochaine_inspection_clim5; set => _Txt_DPEG_Equipement_Clim_prochaine_inspection_clim5 = value; }
        public string Txt_DPEG_Equipement_Clim_prochaine_inspection_clim4 { get => _Txt_DPEG_Equipement_Clim_prochaine_inspection_clim4; set => _Txt_DPEG_Equipement_Clim_prochaine_inspection_clim4 = value; }
        public string Txt_DPEG_Equipement_Clim_prochaine_inspection_clim3 { get => _Txt_DPEG_Equipement_Clim_prochaine_inspection_clim3; set => _Txt_DPEG_Equipement_Clim_prochaine_inspection_clim3 = value; }
        public string Txt_DPEG_Equipement_Clim_prochaine_inspection_clim2 { get => _Txt_DPEG_Equipement_Clim_prochaine_inspection_clim2; set => _Txt_DPEG_Equipement_Clim_prochaine_inspection_clim2 = value; }
        public string Txt_DPEG_Equipement_Clim_prochaine_inspection_clim1 { get => _Txt_DPEG_Equipement_Clim_prochaine_inspection_clim1; set => _Txt_DPEG_Equipement_Clim_prochaine_inspection_clim1 = value; }
        public string Txt_DPEG_Equipement_Clim_rendement_clim5 { get => _Txt_DPEG_Equipement_Clim_rendement_clim5; set => _Txt_DPEG_Equipement_Clim_rendement_clim5 = value; }
        public string Txt_DPEG_Equipement_Clim_rendement_clim4 { get => _Txt_DPEG_Equipement_Clim_rendement_clim4; set => _Txt_DPEG_Equipement_Clim_rendement_clim4 = value; }
        public string Txt_DPEG_Equipement_Clim_rendement_clim3 { get => _Txt_DPEG_Equipement_Clim_rendement_clim3; set => _Txt_DPEG_Equipement_Clim_rendement_clim3 = value; }
        public string Txt_DPEG_Equipement_Clim_rendement_clim2 { get => _Txt_DPEG_Equipement_Clim_rendement_clim2; set => _Txt_DPEG_Equipement_Clim_rendement_clim2 = value; }
        public string Txt_DPEG_Equipement_Clim_rendement_clim1 { get => _Txt_DPEG_Equipement_Clim_rendement_clim1; set => _Txt_DPEG_Equipement_Clim_rendement_clim1 = value; }
        public string Txt_DPEG_Equipement_Clim_puissance_froid_clim5 { get => _Txt_DPEG_Equipement_Clim_puissance_froid_clim5; set => _Txt_DPEG_Equipement_Clim_puissance_froid_clim5 = value; }
        public string Txt_DPEG_Equipement_Clim_puissance_froid_clim4 { get => _Txt_DPEG_Equipement_Clim_puissance_froid_clim4; set => _Txt_DPEG_Equipement_Clim_puissance_froid_clim4 = value; }
        public string Txt_DPEG_Equipement_Clim_puissance_froid_clim3 { get => _Txt_DPEG_Equipement_Clim_puissance_froid_clim3; set => _Txt_DPEG_Equipement_Clim_puissance_froid_clim3 = value; }
        public string Txt_DPEG_Equipement_Clim_puissance_froid_clim2 { get => _Txt_DPEG_Equipement_Clim_puissance_froid_clim2; set => _Txt_DPEG_Equipement_Clim_puissance_froid_clim2 = value; }
        public string Txt_DPEG_Equipement_Clim_puissance_froid_clim1 { get => _Txt_DPEG_Equipement_Clim_puissance_froid_clim1; set => _Txt_DPEG_Equipement_Clim_puissance_froid_clim1 = value; }
        /// <summary>
        /// Type flags per slot, also listed from slot 5 to slot 1. A slot can have more than one
        /// type flag set, because each flag is its own string.
        /// </summary>
        public string Chk_DPEG_Equipement_Clim_autre_clim5 { get => _Chk_DPEG_Equipement_Clim_autre_clim5; set => _Chk_DPEG_Equipement_Clim_autre_clim5 = value; }
        public string Chk_DPEG_Equipement_Clim_inverter_clim5 { get => _Chk_DPEG_Equipement_Clim_inverter_clim5; set => _Chk_DPEG_Equipement_Clim_inverter_clim5 = value; }
        public string Chk_DPEG_Equipement_Clim_multisplit_clim5 { get => _Chk_DPEG_Equipement_Clim_multisplit_clim5; set => _Chk_DPEG_Equipement_Clim_multisplit_clim5 = value; }
        public string Chk_DPEG_Equipement_Clim_split_clim5 { get => _Chk_DPEG_Equipement_Clim_split_clim5; set => _Chk_DPEG_Equipement_Clim_split_clim5 = value; }
        public string Chk_DPEG_Equipement_Clim_monobloc_clim5 { get => _Chk_DPEG_Equipement_Clim_monobloc_clim5; set => _Chk_DPEG_Equipement_Clim_monobloc_clim5 = value; }
        public string Chk_DPEG_Equipement_Clim_autre_clim4 { get => _Chk_DPEG_Equipement_Clim_autre_clim4; set => _Chk_DPEG_Equipement_Clim_autre_clim4 = value; }
        public string Chk_DPEG_Equipement_Clim_inverter_clim4 { get => _Chk_DPEG_Equipement_Clim_inverter_clim4; set => _Chk_DPEG_Equipement_Clim_inverter_clim4 = value; }
        public string Chk_DPEG_Equipement_Clim_multisplit_clim4 { get => _Chk_DPEG_Equipement_Clim_multisplit_clim4; set => _Chk_DPEG_Equipement_Clim_multisplit_clim4 = value; }
        public string Chk_DPEG_Equipement_Clim_split_clim4 { get => _Chk_DPEG_Equipement_Clim_split_clim4; set => _Chk_DPEG_Equipement_Clim_split_clim4 = value; }
        public string Chk_DPEG_Equipement_Clim_monobloc_clim4 { get => _Chk_DPEG_Equipement_Clim_monobloc_clim4; set => _Chk_DPEG_Equipement_Clim_monobloc_clim4 = value; }
        public string Chk_DPEG_Equipement_Clim_autre_clim3 { get => _Chk_DPEG_Equipement_Clim_autre_clim3; set => _Chk_DPEG_Equipement_Clim_autre_clim3 = value; }
        public string Chk_DPEG_Equipement_Clim_inverter_clim3 { get => _Chk_DPEG_Equipement_Clim_inverter_clim3; set => _Chk_DPEG_Equipement_Clim_inverter_clim3 = value; }
        public string Chk_DPEG_Equipement_Clim_multisplit_clim3 { get => _Chk_DPEG_Equipement_Clim_multisplit_clim3; set => _Chk_DPEG_Equipement_Clim_multisplit_clim3 = value; }
        public string Chk_DPEG_Equipement_Clim_split_clim3 { get => _Chk_DPEG_Equipement_Clim_split_clim3; set => _Chk_DPEG_Equipement_Clim_split_clim3 = value; }
        public string Chk_DPEG_Equipement_Clim_monobloc_clim3 { get => _Chk_DPEG_Equipement_Clim_monobloc_clim3; set => _Chk_DPEG_Equipement_Clim_monobloc_clim3 = value; }
        public string Chk_DPEG_Equipement_Clim_autre_clim2 { get => _Chk_DPEG_Equipement_Clim_autre_clim2; set => _Chk_DPEG_Equipement_Clim_autre_clim2 = value; }
        public string Chk_DPEG_Equipement_Clim_inverter_clim2 { get => _Chk_DPEG_Equipement_Clim_inverter_clim2; set => _Chk_DPEG_Equipement_Clim_inverter_clim2 = value; }
        public string Chk_DPEG_Equipement_Clim_multisplit_clim2 { get => _Chk_DPEG_Equipement_Clim_multisplit_clim2; set => _Chk_DPEG_Equipement_Clim_multisplit_clim2 = value; }
        public string Chk_DPEG_Equipement_Clim_split_clim2 { get => _Chk_DPEG_Equipement_Clim_split_clim2; set => _Chk_DPEG_Equipement_Clim_split_clim2 = value; }
        public string Chk_DPEG_Equipement_Clim_monobloc_clim2 { get => _Chk_DPEG_Equipement_Clim_monobloc_clim2; set => _Chk_DPEG_Equipement_Clim_monobloc_clim2 = value; }
        public string Chk_DPEG_Equipement_Clim_rendement_EER { get => _Chk_DPEG_Equipement_Clim_rendement_EER; set => _Chk_DPEG_Equipement_Clim_rendement_EER = value; }
        public string Chk_DPEG_Equipement_Clim_rendement_SEER { get => _Chk_DPEG_Equipement_Clim_rendement_SEER; set => _Chk_DPEG_Equipement_Clim_rendement_SEER = value; }
        public string Chk_DPEG_Equipement_Clim_rendement_standard { get => _Chk_DPEG_Equipement_Clim_rendement_standard; set => _Chk_DPEG_Equipement_Clim_rendement_standard = value; }
        public string Chk_DPEG_Equipement_Clim_autre_clim1 { get => _Chk_DPEG_Equipement_Clim_autre_clim1; set => _Chk_DPEG_Equipement_Clim_autre_clim1 = value; }
        public string Chk_DPEG_Equipement_Clim_inverter_clim1 { get => _Chk_DPEG_Equipement_Clim_inverter_clim1; set => _Chk_DPEG_Equipement_Clim_inverter_clim1 = value; }
        public string Chk_DPEG_Equipement_Clim_multisplit_clim1 { get => _Chk_DPEG_Equipement_Clim_multisplit_clim1; set => _Chk_DPEG_Equipement_Clim_multisplit_clim1 = value; }
        public string Chk_DPEG_Equipement_Clim_split_clim1 { get => _Chk_DPEG_Equipement_Clim_split_clim1; set => _Chk_DPEG_Equipement_Clim_split_clim1 = value; }
        public string Chk_DPEG_Equipement_Clim_monobloc_clim1 { get => _Chk_DPEG_Equipement_Clim_monobloc_clim1; set => _Chk_DPEG_Equipement_Clim_monobloc_clim1 = value; }
        public string Txt_DPEG_Equipement_Clim_autre_type { get => _Txt_DPEG_Equipement_Clim_autre_type; set => _Txt_DPEG_Equipement_Clim_autre_type = value; }
        /// <summary>
        /// The level-1 ventilation flag property sits here, away from levels 2 to 4. It still reads
        /// and writes only _Chk_DPEG_Enveloppe_Confort_Ventilation_vent_Eval_1.
        /// </summary>
        public string Chk_DPEG_Enveloppe_Confort_Ventilation_vent_Eval_1 { get => _Chk_DPEG_Enveloppe_Confort_Ventilation_vent_Eval_1; set => _Chk_DPEG_Enveloppe_Confort_Ventilation_vent_Eval_1 = value; }
        public string Chk_DPEG_Equipement_ECS_Solaire_Rendement_Defaut { get => _Chk_DPEG_Equipement_ECS_Solaire_Rendement_Defaut; set => _Chk_DPEG_Equipement_ECS_Solaire_Rendement_Defaut = value; }
        public string Chk_DPEG_Equipement_ECS_Solaire_Rendement_calcule { get => _Chk_DPEG_Equipement_ECS_Solaire_Rendement_calcule; set => _Chk_DPEG_Equipement_ECS_Solaire_Rendement_calcule = value; }
        public string Chk_DPEG_Equipement_ECS_Solaire_Tx_couverture_solaire_defaut { get => _Chk_DPEG_Equipement_ECS_Solaire_Tx_couverture_solaire_defaut; set => _Chk_DPEG_Equipement_ECS_Solaire_Tx_couverture_solaire_defaut = value; }
        public string Chk_DPEG_Equipement_ECS_Solaire_Tx_couverture_solaire_calcule { get => _Chk_DPEG_Equipement_ECS_Solaire_Tx_couverture_solaire_calcule; set => _Chk_DPEG_Equipement_ECS_Solaire_Tx_couverture_solaire_calcule = value; }
        public string Chk_DPEG_Equipement_Divers_Autres { get => _Chk_DPEG_Equipement_Divers_Autres; set => _Chk_DPEG_Equipement_Divers_Autres = value; }
        public string Chk_DPEG_Equipement_Divers_piscine { get => _Chk_DPEG_Equipement_Divers_piscine; set => _Chk_DPEG_Equipement_Divers_piscine = value; }
        public string Chk_DPEG_Equipement_Divers_eclairage { get => _Chk_DPEG_Equipement_Divers_eclairage; set => _Chk_DPEG_Equipement_Divers_eclairage = value; }
        public string Chk_DPEG_Equipement_Divers_blanchisserie { get => _Chk_DPEG_Equipement_Divers_blanchisserie; set => _Chk_DPEG_Equipement_Divers_blanchisserie = value; }
        public string Chk_DPEG_Equipement_Ventillation_VMC_Double { get => _Chk_DPEG_Equipement_Ventillation_VMC_Double; set => _Chk_DPEG_Equipement_Ventillation_VMC_Double = value; }
        public string Chk_DPEG_Equipement_Ventillation_VMCSimple { get => _Chk_DPEG_Equipement_Ventillation_VMCSimple; set => _Chk_DPEG_Equipement_Ventillation_VMCSimple = value; }
        public string Chk_DPEG_Equipement_Production_autoconsommation { get => _Chk_DPEG_Equipement_Production_autoconsommation; set => _Chk_DPEG_Equipement_Production_autoconsommation = value; }
        public string Chk_DPEG_Equipement_Divers_restaurent { get => _Chk_DPEG_Equipement_Divers_restaurent; set => _Chk_DPEG_Equipement_Divers_restaurent = value; }
        public string Chk_DPEG_Equipement_ECS_Solaire_Appoint_elec_non { get => _Chk_DPEG_Equipement_ECS_Solaire_Appoint_elec_non; set => _Chk_DPEG_Equipement_ECS_Solaire_Appoint_elec_non = value; }
        public string Chk_DPEG_Equipement_Ventillation_naturelle { get => _Chk_DPEG_Equipement_Ventillation_naturelle; set => _Chk_DPEG_Equipement_Ventillation_naturelle = value; }
        public string Chk_DPEG_Equipement_Production_reinjection { get => _Chk_DPEG_Equipement_Production_reinjection; set => _Chk_DPEG_Equipement_Production_reinjection = value; }
        public string Chk_DPEG_Equipement_ECS_Solaire_Appoint_elec_oui { get => _Chk_DPEG_Equipement_ECS_Solaire_Appoint_elec_oui; set => _Chk_DPEG_Equipement_ECS_Solaire_Appoint_elec_oui = value; }
        public string Txt_DPEG_Equipement_ECS_Solaire_Rendement { get => _Txt_DPEG_Equipement_ECS_Solaire_Rendement; set => _Txt_DPEG_Equipement_ECS_Solaire_Rendement = value; }
        public string Txt_DPEG_Equipement_ECS_Solaire_Tx_couverture_solaire { get => _Txt_DPEG_Equipement_ECS_Solaire_Tx_couverture_solaire; set => _Txt_DPEG_Equipement_ECS_Solaire_Tx_couverture_solaire = value; }
        public string Txt_DPEG_Equipement_Production_PUCrete { get => _Txt_DPEG_Equipement_Production_PUCrete; set => _Txt_DPEG_Equipement_Production_PUCrete = value; }
        public string Txt_DPEG_Equipement_ECS_Solaire_Volume { get => _Txt_DPEG_Equipement_ECS_Solaire_Volume; set => _Txt_DPEG_Equipement_ECS_Solaire_Volume = value; }
        public string Txt_DPEG_Equipement_Divers_Autres { get => _Txt_DPEG_Equipement_Divers_Autres; set => _Txt_DPEG_Equipement_Divers_Autres = value; }
        public string Txt_DPEG_Equipement_Production_Stockage { get => _Txt_DPEG_Equipement_Production_Stockage; set => _Txt_DPEG_Equipement_Production_Stockage = value; }
        public string Txt_DPEG_Equipement_Production_Valeur { get => _Txt_DPEG_Equipement_Production_Valeur; set => _Txt_DPEG_Equipement_Production_Valeur = value; }
        public string Txt_DPEG_Equipement_ECS_Solaire_Surface { get => _Txt_DPEG_Equipement_ECS_Solaire_Surface; set => _Txt_DPEG_Equipement_ECS_Solaire_Surface = value; }
        public string Chk_DPEG_Equipement_Brasseur_locaux_nonclim { get => _Chk_DPEG_Equipement_Brasseur_locaux_nonclim; set => _Chk_DPEG_Equipement_Brasseur_locaux_nonclim = value; }
        public string Chk_DPEG_Equipement_Brasseur_locaux_clim { get => _Chk_DPEG_Equipement_Brasseur_locaux_clim; set => _Chk_DPEG_Equipement_Brasseur_locaux_clim = value; }
        /// <summary>
        /// Usage properties return raw text, so a reader must parse rates and temperatures itself
        /// and handle null for values never assigned.
        /// </summary>
        public string Txt_DPEG_Usage_Taux_occupation { get => _Txt_DPEG_Usage_Taux_occupation; set => _Txt_DPEG_Usage_Taux_occupation = value; }
        public string Txt_DPEG_Usage_Temp_consigne_inoccupation { get => _Txt_DPEG_Usage_Temp_consigne_inoccupation; set => _Txt_DPEG_Usage_Temp_consigne_inoccupation = value; }
        public string Txt_DPEG_Usage_Horaire_occupation { get => _Txt_DPEG_Usage_Horaire_occupation; set => _Txt_DPEG_Usage_Horaire_occupation = value; }
        public string Txt_DPEG_Usage_Temp_consigne_occupation { get => _Txt_DPEG_Usage_Temp_consigne_occupation; set => _Txt_DPEG_Usage_Temp_consigne_occupation = value; }
        public string Txt_DPEG_Usage_Decomposition_usage { get => _Txt_DPEG_Usage_Decomposition_usage; set => _Txt_DPEG_Usage_Decomposition_usage = value; }
        public string Chk_DPEG_Usage_Intensiteusage_poste_travail { get => _Chk_DPEG_Usage_Intensiteusage_poste_travail; set => _Chk_DPEG_Usage_Intensiteusage_poste_travail = value; }
        public string Chk_DPEG_Usage_Intensiteusage_Eleves { get => _Chk_DPEG_Usage_Intensiteusage_Eleves; set => _Chk_DPEG_Usage_Intensiteusage_Eleves = value; }
        public string Chk_DPEG_Usage_Intensiteusage_Lits { get => _Chk_DPEG_Usage_Intensiteusage_Lits; set => _Chk_DPEG_Usage_Intensiteusage_Lits = value; }
        public string Chk_DPEG_Usage_Intensiteusage_nuitee { get => _Chk_DPEG_Usage_Intensiteusage_nuitee; set => _Chk_DPEG_Usage_Intensiteusage_nuitee = value; }
        /// <summary>
        /// Ratio_energetique and Intensiteusage are separate values, and nothing here derives one
        /// from the other.
        /// </summary>
        public string Txt_DPEG_Usage_Ratio_energetique { get => _Txt_DPEG_Usage_Ratio_energetique; set => _Txt_DPEG_Usage_Ratio_energetique = value; }
        public string Txt_DPEG_Usage_Intensiteusage { get => _Txt_DPEG_Usage_Intensiteusage; set => _Txt_DPEG_Usage_Intensiteusage = value; }
        /// <summary>
        /// The last two properties hold free text. Nothing limits their length or content, and each
        /// is independent of the other.
        /// </summary>
        public string Txt_DPEG_Commentaires_Libre { get => _Txt_DPEG_Commentaires_Libre; set => _Txt_DPEG_Commentaires_Libre = value; }
        public string Txt_DPEG_Informations_Complementaires { get => _Txt_DPEG_Informations_Complementaires; set => _Txt_DPEG_Informations_Complementaires = value; }
    }
}
