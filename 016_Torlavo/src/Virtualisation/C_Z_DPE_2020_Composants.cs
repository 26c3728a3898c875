/*
 * Holds the data of one building component for a 2020-format diagnostic. For the current state it
 * keeps the description, surface, energy, losses, performance, XML and exclusion. It keeps the
 * same kinds of values for three DPE recommendation slots and three ERE recommendation slots. The
 * class has no methods: outside code reads and writes the public mode flags, the error text, the
 * sort counter and the key, through the Cles property over _Clef. Each detail category is held
 * once for Actuel and once per recommendation slot. A nested enum gives numeric codes for how a
 * recommendation choice was made.
 */
using Torlavo.Applicatif;
using Torlavo.Controles;
using Torlavo.Virtualisation.Virtualisation_2012;
using System;
using static Torlavo.Virtualisation.Virtualisation_2012.Divers_DPE2012;
using static Torlavo.Virtualisation.Virtualisation_2012.Variables_DPE2012;

namespace Torlavo.Virtualisation
{
    /// <summary>
    /// The class declares no constructor, so each field starts at its type's default until a caller
    /// assigns it. Strings start null, doubles start at 0 and Booleans start false.
    /// </summary>
    public class C_Z_DPE_2020_Composants
    {

        // ETAPE 1
        // nouveau type
        public Boolean ModeChargement = false;
        public Boolean ModeChargementV2 = false;//ne sert pas a grand chose (comme ModeSauvegarde)
        public Boolean ModeSauvegardeV2 = false;

        /// <summary>
        /// Unlike the three flags above, this flag has no initializer. It still starts false,
        /// because that is the default for a Boolean field.
        /// </summary>
        public Boolean ModeSauvegarde;


        /// <summary>
        /// Public and uninitialized, so it reads null until some caller stores an error text in it.
        /// </summary>
        public string Details_Erreur;
        /// <summary>
        /// Starts at 0 and is never changed inside this class; any ordering value comes from
        /// outside.
        /// </summary>
        public int Elements_Trie;

        private string _Clef;//valeur c_d_composant
        /// <summary>The component's key (its c_d_composant value), by which a homogeneous zone names it.</summary>
        public string Cles { get => _Clef; set => _Clef = value; }
        /// <summary>
        /// These string fields describe the component's current state. Only _Clef among them is
        /// reachable through a property; the others are private and have no accessor in this class.
        /// </summary>
        private string _Clef_groupe_composant;//valeur c_d_composant
        private string _IC_Motif_Element;//valeur c_d_composant
        private string _IC_Motif_Clef;//valeur c_d_composant
        private string _IC_Data_Echantillons;
        private string _IC_Data_Niveaux;
        private string _Elements;//valeur c_d_composant
        private string _Elements_nom;
        private string _Elements_nom_Manuel;
        /// <summary>
        /// This is the only current-state quantity held as a double, so it defaults to 0 rather
        /// than null. A component whose surface was never set therefore looks like a zero-area
        /// component.
        /// </summary>
        private double _Surface_Actuel;//valeur c_d_composant
        private string _Descriptions;//valeur c_v_etapresistance_type

        //facultatifs
        private string _Descriptions_Commentaires;//align 1 [valeur c_d_composant]

        private string _Descriptions_photo;//valeur [c_descriptions_photo]

        private string _Energie_Actuel;//valeur c_besoinenergie_refroidissement

        private string _Deperditions_Actuel;//valeur c_deperditions

        /// <summary>
        /// This value has no recommendation counterpart, unlike the other Deperditions fields,
        /// which come in ERE and DPE sets of three.
        /// </summary>
        private string _Deperditions_Rset; 

        private string _Performance_Actuel;//valeur c_valeurmur

        private string _XML_Actuel;//valeur [c_spec_xml]

        /// <summary>
        /// Holds the current state's exclusion as text. It is matched by _Exclus_RecoERE1–3 and
        /// _Exclus_RecoDPE1–3 further down.
        /// </summary>
        private string _Exclus_Actuel;

        //ETAPE 2

        // nouveau type
        private string _RecoDPEDescription1;//1


        private string _RecoDPEDescription2;//1





        private string _RecoDPEDescription3;//1

        //ETAPE 3

        // nouveau type
        private string _RecoEREDescription1;//1



        private string _RecoEREDescription2;//1



        private string _RecoEREDescription3;//1


        // Nouvelles recommandations descriptions résumé
        private string _RecoEREDescriptionCourte1;
        /// <summary>
        /// The short descriptions pair each ERE slot with the DPE slot of the same number. Slot n
        /// here lines up with _RecoEREDescriptionn and _RecoDPEDescriptionn above.
        /// </summary>
        private string _RecoDPEDescriptionCourte1;

        private string _RecoEREDescriptionCourte2;
        private string _RecoDPEDescriptionCourte2;

        private string _RecoEREDescriptionCourte3;
        private string _RecoDPEDescriptionCourte3;


        // nouveau type
        private string _RecoERECout1;//12

        // nouveau type
        private string _RecoDPECout1;//12

        // nouveau type
        private string _RecoERECout2;//12

        // nouveau type
        private string _RecoDPECout2;//12

        // nouveau type
        private string _RecoERECout3;//12

        // nouveau type
        private string _RecoDPECout3;//12

        // nouveau type
        private string _RecoERECoutMax1;//13

        // nouveau type
        private string _RecoDPECoutMax1;//13

        // nouveau type
        private string _RecoERECoutMax2;//13

        // nouveau type
        private string _RecoDPECoutMax2;//13

        // nouveau type
        private string _RecoERECoutMax3;//13

        // nouveau type
        private string _RecoDPECoutMax3;//13

        /// <summary>
        /// Each cost value has a second string holding an XML form. Slot 1 of ERE and DPE has both
        /// a Cout and a CoutMax, and each of those has a matching _XML field, giving four strings
        /// per slot and kind.
        /// </summary>
        private string _RecoERECout1_XML;
        private string _RecoDPECout1_XML;

        private string _RecoERECout2_XML;
        private string _RecoDPECout2_XML;

        private string _RecoERECout3_XML;
        private string _RecoDPECout3_XML;







        /// <summary>
        /// These are the XML forms of the CoutMax values, one per ERE and DPE slot, numbered like
        /// _RecoERECoutMax1 to _RecoDPECoutMax3.
        /// </summary>
        private string _RecoERECoutMax1_XML;
        private string _RecoDPECoutMax1_XML;

        private string _RecoERECoutMax2_XML;
        private string _RecoDPECoutMax2_XML;

        private string _RecoERECoutMax3_XML;
        private string _RecoDPECoutMax3_XML;






        /// <summary>
        /// The performance strings come in three numbered pairs, ERE first then DPE, following the
        /// same 1–3 slot numbering as the descriptions and costs.
        /// </summary>
        private string _RecoEREPerf1;//17 

        private string _RecoDPEPerf1;//17 

        private string _RecoEREPerf2;//17


        private string _RecoDPEPerf2;//17


        private string _RecoEREPerf3;//17


        private string _RecoDPEPerf3;//17


        /// <summary>
        /// Recommendation surfaces are doubles like _Surface_Actuel, one per DPE and ERE slot. An
        /// unset slot reads 0, not null.
        /// </summary>
        private double _Surface_RecoDPE1;

        private double _Surface_RecoDPE2;

        private double _Surface_RecoDPE3;

        private double _Surface_RecoERE1;

        private double _Surface_RecoERE2;

        private double _Surface_RecoERE3;


        private string _Energie_RecoERE1;

        private string _Energie_RecoDPE1;


        private string _Energie_RecoERE2;

        private string _Energie_RecoDPE2;


        private string _Energie_RecoERE3;

        private string _Energie_RecoDPE3;


        private string _Deperditions_RecoERE1;

        private string _Deperditions_RecoDPE1;


        private string _Deperditions_RecoERE2;

        private string _Deperditions_RecoDPE2;


        private string _Deperditions_RecoERE3;

        private string _Deperditions_RecoDPE3;

        private string _Performance_RecoERE1;

        private string _Performance_RecoDPE1;


        private string _Performance_RecoERE2;

        private string _Performance_RecoDPE2;

        private string _Performance_RecoERE3;

        private string _Performance_RecoDPE3;

        /// <summary>
        /// Only recommendation slots carry a warning string; the current state has no
        /// _Warning_Actuel counterpart.
        /// </summary>
        private string _Warning_RecoERE1;

        private string _Warning_RecoDPE1;


        private string _Warning_RecoERE2;

        private string _Warning_RecoDPE2;


        private string _Warning_RecoERE3;

        private string _Warning_RecoDPE3;

        /// <summary>
        /// These fields hold a second performance text per slot, separate from _RecoEREPerfn and
        /// _RecoDPEPerfn, so each slot has two performance strings.
        /// </summary>
        private string _RecoEREPerfCalculManuelle1;

        private string _RecoDPEPerfCalculManuelle1;


        private string _RecoEREPerfCalculManuelle2;

        private string _RecoDPEPerfCalculManuelle2;


        private string _RecoEREPerfCalculManuelle3;

        private string _RecoDPEPerfCalculManuelle3;



        /// <summary>
        /// One XML string per recommendation slot, parallel to _XML_Actuel for the current state.
        /// </summary>
        private string _XML_RecoERE1;

        private string _XML_RecoDPE1;


        private string _XML_RecoERE2;

        private string _XML_RecoDPE2;


        private string _XML_RecoERE3;

        private string _XML_RecoDPE3;

        /// <summary>
        /// The ERE settings are grouped here: a changed-data XML string, two check strings and the
        /// three slot exclusions. The DPE group that follows has exactly the same shape.
        /// </summary>
        private string _RecoERE_Changement_DataXml;
        private string _Chk_RecoEREManuelles;
        private string _Chk_Descriptions_RecoERE_Manuelle;
        private string _Exclus_RecoERE1;

        private string _Exclus_RecoERE2;

        private string _Exclus_RecoERE3;

        /// <summary>
        /// Paired with _RecoDPE_Changement_Data further down, which holds the same choice as a
        /// typed object of class C_DPE2020_Reco_ChoixNumSenario.
        /// </summary>
        private string _RecoDPE_Changement_DataXml;
        private string _Chk_RecoDPEManuelles;
        private string _Chk_Descriptions_RecoDPE_Manuelle;
        private string _Exclus_RecoDPE1;

        private string _Exclus_RecoDPE2;

        private string _Exclus_RecoDPE3;

        /// <summary>
        /// One presence flag per slot, three DPE then three ERE. Each defaults to false, so a slot
        /// counts as absent until a caller sets its flag.
        /// </summary>
        private Boolean _Presence_recoDPE_1;

        private Boolean _Presence_recoDPE_2;

        private Boolean _Presence_recoDPE_3;

        private Boolean _Presence_recoERE_1;

        private Boolean _Presence_recoERE_2;

        private Boolean _Presence_recoERE_3;









        // Justificatifs détaillés des DeltaU calculés
        private string _XML_Justificatif;

        /// <summary>
        /// Held separately from _XML_Actuel and the recommendation XML fields.
        /// </summary>
        private string _XML_bkp_2012;

        private Boolean _Is_Chiffrage_Global;

        /// <summary>
        /// Stored as free text with no format imposed here.
        /// </summary>
        private string _VersionFichier;
        
        /// <summary>
        /// These are the typed counterparts of the string fields _RecoDPE_Changement_DataXml and
        /// _RecoERE_Changement_DataXml. There is one object for DPE and one for ERE.
        /// </summary>
        private C_DPE2020_Reco_ChoixNumSenario _RecoDPE_Changement_Data;
        private C_DPE2020_Reco_ChoixNumSenario _RecoERE_Changement_Data;

        //nouvelle partion details
        private C_DPE2020_Mur_details _Mur_details_Actuel;
            
             /// <summary>
             /// Every detail category uses the same seven-field layout as _Mur_details_Actuel: one
             /// Actuel field, then DPE1–3, then ERE1–3, all of the same type. The categories are
             /// Mur, Plafond, Plancher, Fenetre, Porte, Ponts_Thermiques, Chauffage, ECSanitaires,
             /// Refroidissement and Ventilation.
             /// </summary>
             private C_DPE2020_Mur_details _Mur_details_RecoDPE1;
             private C_DPE2020_Mur_details _Mur_details_RecoDPE2;
             private C_DPE2020_Mur_details _Mur_details_RecoDPE3;
             
             private C_DPE2020_Mur_details _Mur_details_RecoERE1;
             private C_DPE2020_Mur_details _Mur_details_RecoERE2;
             private C_DPE2020_Mur_details _Mur_details_RecoERE3;




        /// <summary>
        /// Same seven-field pattern as the Mur fields, typed C_DPE2020_Plafond_details.
        /// </summary>
        private C_DPE2020_Plafond_details _Plafond_details_Actuel;

             private C_DPE2020_Plafond_details _Plafond_details_RecoDPE1;
             private C_DPE2020_Plafond_details _Plafond_details_RecoDPE2;
             private C_DPE2020_Plafond_details _Plafond_details_RecoDPE3;
            
             private C_DPE2020_Plafond_details _Plafond_details_RecoERE1;
             private C_DPE2020_Plafond_details _Plafond_details_RecoERE2;
             private C_DPE2020_Plafond_details _Plafond_details_RecoERE3;

        private C_DPE2020_Plancher_details _Plancher_details_Actuel;

             private C_DPE2020_Plancher_details _Plancher_details_RecoDPE1;
             private C_DPE2020_Plancher_details _Plancher_details_RecoDPE2;
             private C_DPE2020_Plancher_details _Plancher_details_RecoDPE3;

             private C_DPE2020_Plancher_details _Plancher_details_RecoERE1;
             private C_DPE2020_Plancher_details _Plancher_details_RecoERE2;
             private C_DPE2020_Plancher_details _Plancher_details_RecoERE3;



        /// <summary>
        /// The field names say Fenetre, but the type is C_DPE2020_Fenetres_details, with an s. The
        /// Porte fields below follow the same pattern with C_DPE2020_Portes_details.
        /// </summary>
        private C_DPE2020_Fenetres_details _Fenetre_details_Actuel;

             private C_DPE2020_Fenetres_details _Fenetre_details_RecoDPE1;
             private C_DPE2020_Fenetres_details _Fenetre_details_RecoDPE2;
             private C_DPE2020_Fenetres_details _Fenetre_details_RecoDPE3;

             private C_DPE2020_Fenetres_details _Fenetre_details_RecoERE1;
             private C_DPE2020_Fenetres_details _Fenetre_details_RecoERE2;
             private C_DPE2020_Fenetres_details _Fenetre_details_RecoERE3;




        private C_DPE2020_Portes_details _Porte_details_Actuel;

           private C_DPE2020_Portes_details _Porte_details_RecoDPE1;
           private C_DPE2020_Portes_details _Porte_details_RecoDPE2;
           private C_DPE2020_Portes_details _Porte_details_RecoDPE3;

           private C_DPE2020_Portes_details _Porte_details_RecoERE1;
           private C_DPE2020_Portes_details _Porte_details_RecoERE2;
           private C_DPE2020_Portes_details _Porte_details_RecoERE3;



        /// <summary>
        /// Here the type name has no _details suffix, though the fields keep it. The same
        /// seven-field layout still applies.
        /// </summary>
        private C_DPE2020_Ponts_Thermiques _Ponts_Thermiques_details_Actuel;

             private C_DPE2020_Ponts_Thermiques _Ponts_Thermiques_details_RecoDPE1;
             private C_DPE2020_Ponts_Thermiques _Ponts_Thermiques_details_RecoDPE2;
             private C_DPE2020_Ponts_Thermiques _Ponts_Thermiques_details_RecoDPE3;

             private C_DPE2020_Ponts_Thermiques _Ponts_Thermiques_details_RecoERE1;
             private C_DPE2020_Ponts_Thermiques _Ponts_Thermiques_details_RecoERE2;
             private C_DPE2020_Ponts_Thermiques _Ponts_Thermiques_details_RecoERE3;



        private C_DPE2020_Chauffage_details _Chauffage_details_Actuel;

             private C_DPE2020_Chauffage_details _Chauffage_details_RecoDPE1;
             private C_DPE2020_Chauffage_details _Chauffage_details_RecoDPE2;
             private C_DPE2020_Chauffage_details _Chauffage_details_RecoDPE3;

             private C_DPE2020_Chauffage_details _Chauffage_details_RecoERE1;
             private C_DPE2020_Chauffage_details _Chauffage_details_RecoERE2;
             private C_DPE2020_Chauffage_details _Chauffage_details_RecoERE3;



        /// <summary>
        /// The field prefix ECSanitaires differs from the type name C_DPE2020_Ecs_Details.
        /// Refroidissement uses C_DPE2020_Clim_details in the same way.
        /// </summary>
        private C_DPE2020_Ecs_Details _ECSanitaires_details_Actuel;

             private C_DPE2020_Ecs_Details _ECSanitaires_details_RecoDPE1;
             private C_DPE2020_Ecs_Details _ECSanitaires_details_RecoDPE2;
             private C_DPE2020_Ecs_Details _ECSanitaires_details_RecoDPE3;

             private C_DPE2020_Ecs_Details _ECSanitaires_details_RecoERE1;
             private C_DPE2020_Ecs_Details _ECSanitaires_details_RecoERE2;
             private C_DPE2020_Ecs_Details _ECSanitaires_details_RecoERE3;



        private C_DPE2020_Clim_details _Refroidissement_details_Actuel;

             private C_DPE2020_Clim_details _Refroidissement_details_RecoDPE1;
             private C_DPE2020_Clim_details _Refroidissement_details_RecoDPE2;
             private C_DPE2020_Clim_details _Refroidissement_details_RecoDPE3;

             private C_DPE2020_Clim_details _Refroidissement_details_RecoERE1;
             private C_DPE2020_Clim_details _Refroidissement_details_RecoERE2;
             private C_DPE2020_Clim_details _Refroidissement_details_RecoERE3;



        private C_DPE2020_Ventilation_Details _Ventilation_details_Actuel;

             private C_DPE2020_Ventilation_Details _Ventilation_details_RecoDPE1;
             private C_DPE2020_Ventilation_Details _Ventilation_details_RecoDPE2;
             private C_DPE2020_Ventilation_Details _Ventilation_details_RecoDPE3;

             private C_DPE2020_Ventilation_Details _Ventilation_details_RecoERE1;
             private C_DPE2020_Ventilation_Details _Ventilation_details_RecoERE2;
             private C_DPE2020_Ventilation_Details _Ventilation_details_RecoERE3;

        //nouvelle partion details type de travaux etape 1 à 3
        private string _TypeDeTravaux_Type;

        /// <summary>
        /// Each of steps 1 to 3 has six fields in the same order. These are SW, UW and NbFenetre as
        /// strings, followed by three Booleans: DoubleVitrage, TripleVitrage and AutreVitrage.
        /// </summary>
        private string _TypeDeTravaux_SW_Etape1;
        private string _TypeDeTravaux_UW_Etape1;
        private string _TypeDeTravaux_NbFenetre_Etape1;
        /// <summary>
        /// The three glazing Booleans are independent fields, so nothing in this class stops more
        /// than one being true at the same step.
        /// </summary>
        private Boolean _TypeDeTravaux_DoubleVitrage_Etape1;
        private Boolean _TypeDeTravaux_TripleVitrage_Etape1;
        private Boolean _TypeDeTravaux_AutreVitrage_Etape1;

        private string _TypeDeTravaux_SW_Etape2;
        private string _TypeDeTravaux_UW_Etape2;
        private string _TypeDeTravaux_NbFenetre_Etape2;
        private Boolean _TypeDeTravaux_DoubleVitrage_Etape2;
        private Boolean _TypeDeTravaux_TripleVitrage_Etape2;
        private Boolean _TypeDeTravaux_AutreVitrage_Etape2;

        private string _TypeDeTravaux_SW_Etape3;
        private string _TypeDeTravaux_UW_Etape3;
        private string _TypeDeTravaux_NbFenetre_Etape3;
        private Boolean _TypeDeTravaux_DoubleVitrage_Etape3;
        private Boolean _TypeDeTravaux_TripleVitrage_Etape3;
        private Boolean _TypeDeTravaux_AutreVitrage_Etape3;
        /// <summary>
        /// These five fields are not split by step, so a single value covers steps 1 to 3. Like the
        /// per-step values above, they are strings, not numbers.
        /// </summary>
        private string _TypeDeTravaux_SurfaceIsolant;
        private string _TypeDeTravaux_ResistanceIsolant;
        private string _TypeDeTravaux_SCOP;
        private string _TypeDeTravaux_COP;
        private string _TypeDeTravaux_VolumeStockage;


        /// <summary>
        /// Codes for how a recommendation choice was made. The units digit is 0 for "not
        /// recommended" or 1–3 for the slot chosen. The tens digit is 1 for an ordinary choice and
        /// 2 for a manual one, so 22 means recommendation 2 chosen manually.
        /// </summary>
        internal enum Liste_DPE_Recommandation_Choix_Enum : int
        {
            /// <summary>
            /// The ordinary codes run 10 to 13, and 11–13 select slots 1–3.
            /// </summary>
            _10_Non_Recommande = 10,
            _11_Recommande_Reco1 = 11,
            _12_Recommande_Reco2 = 12,
            _13_Recommande_Reco3 = 13,
            /// <summary>
            /// Each manual code is exactly 10 above its ordinary counterpart; for example 13 and 23
            /// both select slot 3.
            /// </summary>
            _20_Non_Recommande_Manuel = 20,
            _21_Recommande_Reco1_Manuel = 21,
            _22_Recommande_Reco2_Manuel = 22,
            _23_Recommande_Reco3_Manuel = 23,
        }

    }
}
