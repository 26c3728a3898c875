/*
 * Holds the whole in-memory state of one C__Dossier_Client as private instance fields. It starts
 * with the folder path and file name, the opening date and duration, and the software version.
 * Next come the general data: _General_bien, the _General_Liste_ lists, conclusions, photos and
 * plans. Then there is one group of fields per module, from Amiante through Hotel, Infiltro and
 * the personal modules. Most groups pair a single _General object with lists for the module's
 * repeated records. Only the three arrays at the end have initializers, so every other reference
 * field starts null, the DateTime at DateTime.MinValue, the TimeSpan at zero and the int at 0.
 */
using System;
using System.Collections.Generic;

namespace Torlavo.Virtualisation
{
    public partial class C__Dossier_Client
    {
        //# region === DÃ©claration des variables
        string _Chemin_dossier_client;
        /// <summary>
        /// Kept apart from _Chemin_dossier_client above. Neither string has an initializer, so both
        /// are null until assigned, and any code that combines them must have both set first or
        /// handle null.
        /// </summary>
        string _Dossier_Client_Nom_du_Fichier;
        /// <summary>
        /// DateTime is a value type and has no initializer here, so this starts at
        /// DateTime.MinValue. Comparing with that value separates an unset date from a set one,
        /// unless MinValue is ever stored on purpose.
        /// </summary>
        DateTime _Date_Ouverture_Partie_terrain;
        /// <summary>
        /// A TimeSpan can never be null and starts at TimeSpan.Zero, so an unset duration and a
        /// stored zero duration cannot be told apart from this field alone.
        /// </summary>
        TimeSpan _Duree_Ouverture_Partie_terrain_initiale;
        C_Z_Version_logiciel _Version_Logiciel;
        /// <summary>
        /// From here on each class-typed field holds a reference that starts null. Reading a member
        /// of _General_bien or of any _General object below throws NullReferenceException until an
        /// instance is assigned.
        /// </summary>
        C_General_Bien _General_bien;
        C_General_Desciption_General _General_Desciption_General;
        C_General_Desciption_Perval _General_Desciption_Perval;
        C_General_Desciption_OPH _General_Desciption_OPH;
        /// <summary>
        /// Each List&lt;T&gt; field starts as a null reference, not an empty list. Count, Add or
        /// foreach on it throws NullReferenceException until a list is assigned, so code that loads
        /// or saves the dossier must create or check every list it touches.
        /// </summary>
        List<C_General_Pieces_Toutes> _General_Liste_Pieces;
        List<C_Informations_operateurs> _General_Liste_Operateurs;
        List<C_Z_acteurs_liste_intervenants> _General_Liste_Acteurs_liste_intervenants;
        List<C_Z_Acteurs_liste_rdv> _General_Liste_Acteurs_liste_rdv;
        List<C_General_Desciption> _General_Liste_Desciption_Batiements;
        List<C_General_Desciption_Pieces> _General_Liste_Desciption_Pieces;
        List<C_General_Desciption_Pieces_CREP> _General_Liste_Desciption_CREP;
        List<C_General_Revision> _General_Revision;
        /// <summary>
        /// The conclusions use two lists (this one and _Conclusions_ModuleFilRouge) and two single
        /// objects of different types, C_Z_Conclusions_Details and C_Z_Conclusions, each holding a
        /// separate part of the conclusion data.
        /// </summary>
        List<C_General_Bien_conclusions> _Conclusions_Automatiques_Manuelles;
        C_Z_Conclusions_Details _Conclusions_Principales;
        C_Z_Conclusions _Conclusions_Rapports;
        List<C_Z_Conclusions_ModuleFilRouge> _Conclusions_ModuleFilRouge;
        /// <summary>
        /// Photos and plans each pair a list of records with one single object
        /// (_Photos_Proprietes_numerotation, _Plan_Proprietes_numerotation). The
        /// C_General_Plan_Images element type of _Plan_Liste_Images_Incorporees is also used by
        /// _PbEau_Plan_Liste_Images_Incorporees, so a change to that class reaches both.
        /// </summary>
        List<C_General_Photo> _Photos_Liste;
        List<C_General_Plan> _Plan_Liste;
        List<C_General_Plan_Images> _Plan_Liste_Images_Incorporees;
        C_General_Photo_General _Photos_Proprietes_numerotation;
        C_General_Plan_General _Plan_Proprietes_numerotation;
        /// <summary>
        /// The Amiante group: one C_Z_Amiante_General object plus one list per kind of record, with
        /// its own annexes list at the end.
        /// </summary>
        C_Z_Amiante_General _Amiante_Classe_General;
        List<C_Z_Amiante_Element_Diagnostic> _Amiante_Collection_Classe_Element_Diagnostic;
        List<C_Z_Amiante_prelevement> _Amiante_Collection_Classe_Prelevements;
        List<C_Z_Amiante_doc_remis> _Amiante_Collection_Classe_DocRemis;
        List<C_Z_Amiante_Ecart_Norme> _Amiante_Collection_Ecart_Norme;
        List<C_Z_Amiante_non_vu> _Amiante_Collection_Classe_ElementNonVus;
        List<C_General_Amiante_Analyses> _Amiante_Collection_Classe_General_Analyses;
        List<C_Z_Amiante_Travaux> _Amiante_Collection_Travaux;
        /// <summary>
        /// C_Z_Documents_Annexes is the shared annexes type for most modules: Amiante, AmianteAPTX,
        /// Empouss, HAP, Strategie, Parasitaires, Carrez, DPE 2020, CREP, CREPAPTX, Tantieme,
        /// HomeInspection, SRU, Radon, MoldInspection, DPN, Logement_Decent, INFILT and the
        /// personal modules. EDL, CtrlElec and Hand_Exp ADAP use their own annexes types instead.
        /// </summary>
        List<C_Z_Documents_Annexes> _Amiante_Documents_Annexe;
        /// <summary>
        /// The AmianteAPTX group uses its own C_Z_AmianteApTvx_ types for every field except its
        /// annexes list, so its records are separate from the Amiante lists above even where the
        /// names match (doc_remis, Ecart_Norme).
        /// </summary>
        C_Z_AmianteApTvx_General _AmianteAPTX_General;
        List<C_Z_AmianteApTvx_doc_remis> _AmianteAPTX_doc_remis;
        List<C_Z_AmianteApTvx_Liste_Secteur> _AmianteAPTX_Liste_Secteur;
        List<C_Z_AmianteApTvx_AnalyseSurface> _AmianteAPTX_AnalyseSurface;
        List<C_Z_AmianteApTvx_Ecart_Norme> _AmianteAPTX_Ecart_Norme;
        List<C_Z_Documents_Annexes> _AmianteAPTX_Documents_Annexe;

        /// <summary>
        /// The Empouss group has one general object and two sets of lists. The Statique set runs
        /// from Batiment through Zone, ListePieces and Prelevement to Prelevement_Sequence, and the
        /// Indiv set covers ZEH, events, sequences and samples. Annexes, documents, gaps, material
        /// and MEST lists are shared by the whole group.
        /// </summary>
        C_Z_Amiante_Empouss_General _AmianteEmpouss_General;
        List<C_Z_Amiante_EmpoussStatique_Batiment> _AmianteEmpoussStatique_Batiment;
        List<C_Z_Amiante_EmpoussStatique_Zone> _AmianteEmpoussStatique_Zone;
        List<C_Z_Amiante_EmpoussStatique_ListePieces> _AmianteEmpoussStatique_ListePiece;
        List<C_Z_Amiante_EmpoussStatique_Prelevement> _AmianteEmpoussStatique_Prlvt;
        List<C_Z_Amiante_EmpoussStatique_Prelevement_Sequence> _AmianteEmpoussStatique_PrlvtSequence;
        List<C_Z_Amiante_EmpoussIndiv_ZEH> _AmianteEmpoussIndiv_ZEH;
        List<C_Z_Amiante_EmpoussIndiv_Envenement> _AmianteEmpoussIndiv_Evenement;
        List<C_Z_Amiante_EmpoussIndiv_Sequences> _AmianteEmpoussIndiv_Sequence;
        List<C_Z_Amiante_EmpoussIndiv_PrvltIndiv> _AmianteEmpoussIndiv_Prelevement;
        List<C_Z_Documents_Annexes> _AmianteEmpouss_Annexes;
        List<C_Z_Amiante_Empouss_doc_remis> _AmianteEmpouss_DocRemis;
        List<C_Z_Amiante_Empouss_Ecart_Norme> _AmianteEmpouss_EcartNorme;
        List<C_Z_Amiante_Empouss_Materiel> _AmianteEmpouss_Materiel;
        List<C_Z_Amiante_Empouss_MEST> _AmianteEmpouss_MEST;

        /// <summary>
        /// The HAP group: one general object, lists of Carotte and Couches records, then annexes,
        /// documents, Ecart_Norme and PVAnalyses lists, each with its own C_Z_Amiante_HAP_ type
        /// apart from the annexes.
        /// </summary>
        C_Z_Amiante_HAP_General _AmianteHAP_General;
        List<C_Z_Amiante_HAP_Carotte> _AmianteHAP_Carottes;
        List<C_Z_Amiante_HAP_Couches> _AmianteHAP_Couches;
        List<C_Z_Documents_Annexes> _AmianteHAP_Annexes;
        List<C_Z_Amiante_HAP_doc_remis> _AmianteHAP_DocRemis;
        List<C_Z_Amiante_HAP_Ecart_Norme> _AmianteHAP_EcartNorme;
        List<C_Z_Amiante_HAP_PVAnalyses> _AmianteHAP_PVAnalyses;

        /// <summary>
        /// Strategie has no general object, only a components list and its own annexes list.
        /// </summary>
        List<C_Z_Amiante_Strategie_Composants> _Amiante_Strategie_Composant;
        List<C_Z_Documents_Annexes> _Amiante_Strategie_Annexes;
        /// <summary>
        /// The Dechet group: one general object and seven lists covering zones, batiments, the
        /// waste items, results, filieres, imports and documents.
        /// </summary>
        C_Z_Dechet_General _Dechet_General;
        List<C_Z_Dechet_Zone_Toutes> _Dechet_Zone_Toutes;
        List<C_Z_Dechet_Batiments> _Dechet_Batiments;
        List<C_Z_Dechet> _Dechet_ListeDechet;
        List<C_Z_Dechet_Resultats> _Dechet_Resultats;
        List<C_Z_Dechet_FilliereRet> _Dechet_FiliereRet;
        List<C_Z_Dechet_Import> _Dechet_Import;
        List<C_Z_Dechet_Liste_Documents> _Dechet_Liste_Documents;
        /// <summary>
        /// The ERNMT fields use C_Z_ERNT_ types. The CARTES and Risques lists each have a separate
        /// PEB variant with its own element type, so PEB records cannot be added to the plain
        /// lists.
        /// </summary>
        C_Z_ERNT_General _ERNMT_General;
        List<C_Z_ERNT_Kinaxia> _ERNMT_Kinaxia;
        List<C_Z_ERNT_CARTES> _ERNMT_Cartes;
        List<C_Z_ERNT_CARTES_PEB> _ERNMT_Cartes_PEB;
        List<C_Z_ERNT_SINISTRE> _ERNMT_Sinistres;
        List<C_Z_ERNT_Risques> _ERNMT_Risques;
        List<C_Z_ERNT_Risques_PEB> _ERNMT_Risques_PEB;
        List<C_Z_ERNT_ERPS> _ERNMT_ERPS;
        List<C_Z_ERNT_ICPE> _ERNMT_ICPE;
        /// <summary>
        /// In the Parasitaire group the general object is declared between its lists. Order of
        /// declaration has no effect here because none of these fields has an initializer.
        /// </summary>
        List<C_Z_Parasitaire_Module> _Parasitaires_Liste_Reperage;
        List<C_Z_Documents_Annexes> _Parasitaires_Documents_Annexe;
        C_Z_Parasitaire_General _Parasitaire_Partie_General;
        List<C_Z_Parasitaire_Non_vu> _Parasitaires_Parties_non_vu;
        /// <summary>
        /// Gaz keeps two general objects of different types (C_Z_Gaz_General and C_Z_Gaz_General2),
        /// and both must be set before either is read.
        /// </summary>
        C_Z_Gaz_General _Gaz_General;
        C_Z_Gaz_General2 _Gaz_General2;
        /// <summary>
        /// All three Reperage lists hold C_Z_Gaz_Reperage items (general, Appareil, Impression).
        /// The compiler cannot catch an item placed in the wrong one, so the field chosen alone
        /// decides where a question ends up.
        /// </summary>
        List<C_Z_Gaz_Reperage> _Gaz_Collection_Questions_Reperage;
        List<C_Z_Gaz_Reperage> _Gaz_Collection_Questions_Reperage_Appareil;
        List<C_Z_Gaz_Reperage> _Gaz_Collection_Questions_Reperage_Impression;
        List<C_Z_Gaz_Appareil> _Gaz_Collection_Questions_Appareil;
        /// <summary>
        /// Five Elec lists share the C_Z_Elec_Reperage type: General, Pieces, Impression, Arrete
        /// and Arrete_Impression. As with Gaz, only the field name separates them.
        /// </summary>
        List<C_Z_Elec_Reperage> _Elec_Collection_Questions_General;
        List<C_Z_Elec_Reperage> _Elec_Collection_Questions_Pieces;
        List<C_Z_Elec_Reperage> _Elec_Collection_Questions_Impression;
        List<C_Z_Elec_Reperage> _Elec_Collection_Reperage_Arrete;
        List<C_Z_Elec_Reperage> _Elec_Collection_Reperage_Arrete_Impression;
        List<C_Z_Elec_Piece> _Elec_Collection_Zones;
        List<C_Z_Elec_Disjoncteur> _Elec_Collection_Disjoncteur;
        List<C_Z_Elec_Differentiel> _Elec_Collection_Differentiel;
        List<C_Z_Elec_TRP> _Elec_Collection_TRP;
        List<C_Z_Elec_Constatations> _Elec_Collection_Constatations;
        C_Z_Elec_General _Elec_General;
        /// <summary>
        /// The Carrez group: one general object plus Resume and Details lists, followed by the two
        /// triangulation lists and the annexes list.
        /// </summary>
        C_Z_Carrez_General _Carrez_General;
        List<C_Z_Carrez_Resume> _Carrez_Mesurage_Resume;
        List<C_Z_Carrez_Details> _Carrez_Mesurage_Details;
        /// <summary>
        /// Both Carrez triangulation lists use the same fully qualified type from
        /// Torlavo.Fonction_LDiag. That namespace must stay referenced for this file to compile.
        /// </summary>
        List<Torlavo.Fonction_LDiag.C_Z_Carrez_Triangulation_Mesures> _Carrez_Triangulation_Mesures;
        List<Torlavo.Fonction_LDiag.C_Z_Carrez_Triangulation_Mesures> _Carrez_Triangulation_Mesures_Impression_Piece;
        List<C_Z_Documents_Annexes> _Carrez_Documents_Annexe;
        /// <summary>
        /// A single C_Z_DPE_Type object, declared apart from the DPE 2012, 2020, 2006 and DPEG
        /// groups that follow.
        /// </summary>
        C_Z_DPE_Type _DPE_type;
        C_Z_DPE_2012_ERE _DPE_2012_ERE;
        C_Z_DPE_2012_General _DPE_2012_General;
        List<C_Z_Dossier_DPE_Composants> _DPE_2012_Composants;
        List<C_Z_DPE_Amelioration> _DPE_2012_Ameliorations_Liste_Complete;
        /// <summary>
        /// Five 2012 lists share C_Z_DPE_2012_Calcul_Details: Liste_Complete, plain, ERE, Reel and
        /// a_generer. A change to that class affects all five.
        /// </summary>
        List<C_Z_DPE_2012_Calcul_Details> _DPE_2012_Details_Calcul_Liste_Complete;
        List<C_Z_DPE_2012_Calcul_Details> _DPE_2012_Details_Calcul;
        List<C_Z_DPE_2012_Calcul_Details> _DPE_2012_Details_Calcul_ERE;
        List<C_Z_DPE_2012_Calcul_Details> _DPE_2012_Details_Calcul_Reel;
        List<C_Z_DPE_2012_Calcul_Details> _DPE_2012_Details_Calcul_a_generer;
        List<C_Z_DPE_2012_HSP_Details> _DPE_2012_Details_HSP_Calcul;

        /// <summary>
        /// _DPE_2020_ERE is typed C_Z_DPE_2012_ERE, the same class as _DPE_2012_ERE, so an edit to
        /// that class affects both generations.
        /// </summary>
        C_Z_DPE_2012_ERE _DPE_2020_ERE;
        C_Z_DPE_2020_General _DPE_2020_General;
        List<C_Z_DPE_2020_Composants> _DPE_2020_Composants;
        List<C_Z_DPE_2020_Amelioration_Tertiaire> _DPE_2020_Ameliorations_Tertiaire;
        /// <summary>
        /// Four 2020 calculation lists share C_Z_DPE_2020_Calcul_Details and mirror the 2012 plain,
        /// ERE, Reel and a_generer lists.
        /// </summary>
        List<C_Z_DPE_2020_Calcul_Details> _DPE_2020_Details_Calcul;
        List<C_Z_DPE_2020_Calcul_Details> _DPE_2020_Details_Calcul_ERE;
        List<C_Z_DPE_2020_Calcul_Details> _DPE_2020_Details_Calcul_Reel;
        List<C_Z_DPE_2020_Calcul_Details> _DPE_2020_Details_Calcul_a_generer;
        /// <summary>
        /// Uses the 2012 HSP element type C_Z_DPE_2012_HSP_Details, the same as
        /// _DPE_2012_Details_HSP_Calcul.
        /// </summary>
        List<C_Z_DPE_2012_HSP_Details> _DPE_2020_Details_HSP_Calcul;
        List<C_Z_DPE_2020_Justificatifs> _DPE_2020_Justificatifs;
        C_Z_DPE_2020_Senario_Details _DPE_2020_Senario_Details;
        List<C_Z_DPE_2020_Gestion_Entretien> _DPE_2020_Gestion_Entretien;
        List<C_Z_DPE_2020_Zones_homogenes> _DPE_2020_Zones_homogenes;
        List<C_Z_DPE_2020_Zones_homogenes_Appartenance_Paroies> _DPE_2020_Zones_homogenes_Appartenance_Paroies;
        List<C_Z_DPE_2020_Echantillonage_Motif> _DPE_2020_Echantillonage_Motif;
        List<C_Z_DPE_2020_Ecart_Reperage> _DPE_2020_Ecart_Reperage;
        List<C_Z_DPE_2020_Lexique_Definition> _DPE_2020_Lexique_Definition;
        List<C_Z_DPE_2020_PontThermiquesManuels> _DPE_2020_PontThermiquesManuels;
        List<C_Z_Documents_Annexes> _DPE_2020_Documents_Annexe;
        List<C_DPE2020_Zone> _DPE_2020_Zone_Batiment;

        /// <summary>
        /// DPE 2006 keeps two general objects of different types, C_Z_DPE_2006_General and
        /// C_Z_DPE_2006_General_2, and two component lists of the matching Parametres and
        /// Parametres_2 types.
        /// </summary>
        C_Z_DPE_2006_General _DPE_2006_General;
        C_Z_DPE_2006_General_2 _DPE_2006_General2;
        /// <summary>
        /// This is the class's only int field. It reads 0 until a value is stored.
        /// </summary>
        int _DPE_2006_Num_Reco_a_imprimer;
        List<C_Z_DPE_2006_Amelioration> _DPE_2006_Ameliorations;
        List<C_Z_DPE_2006_Parametres> _DPE_2006_Composants;
        List<C_Z_DPE_2006_Parametres_2> _DPE_2006_Composants_2;
        C_Z_DPEG_General _DPEG_General;
        List<C_Z_DPEG_Recommandations> _DPEG_Recommandations;
        List<C_Z_DPEG_Non_Conformite> _DPEG_Non_Conformite;
        List<C_Z_DPEG_Travaux> _DPEG_Travaux;
        /// <summary>
        /// The CREP group: one general object, then lists for calibration, findings, lab findings,
        /// unmeasured pieces, the three recap_UD lists, works, annexes and non_vu elements.
        /// </summary>
        C_Z_CREP_General _CREP_General;
        List<C_Z_CREP_Etalonnage> _CREP_Liste_Etalonnage;
        List<C_Z_CREP> _CREP_Liste_Reperage;
        List<C_Z_CREP_Labo> _CREP_Liste_Reperage_Labo;
        List<C_Z_CREP_Pieces_Non_Visites> _CREP_Liste_Pieces_Non_Mesurees;
        List<C_Z_CREP_recap_UD> _CREP_Recap_UD;
        List<C_Z_CREP_recap_UD_piece> _CREP_Recap_UD_Pieces;
        List<C_Z_CREP_recap_UD_Non_Mesurees> _CREP_Recap_UD_Non_Mesurees;
        List<C_Z_CREP_AvtTravaux_liste> _CREP_Avt_ListeTravaux;
        List<C_Z_Documents_Annexes> _CREP_Documents_Annexe;
        List<C_Z_CREP_non_vu> _CREP_Collection_Classe_ElementNonVus;
        C_Z_CREPApTx_General _CREPApTx_General;
        List<C_Z_CREPApTx_Trace> _CREPApTx_trace;
        List<C_Z_CREPApTx_Echantillons> _CREPApTx_Echantillons;
        List<C_Z_Documents_Annexes> _CREPAPTX_Documents_Annexe;
        /// <summary>
        /// The EDL group stores its annexes as C_Z_EDL_Annexes rather than the shared
        /// C_Z_Documents_Annexes, so code that handles annexes generically does not cover this
        /// list.
        /// </summary>
        C_Z_EDL_General _EDL_General;
        List<C_Z_EDL_Reperage_Compteur> _EDL_Releve_Compteurs;
        List<C_Z_EDL_Reperage> _EDL_Reperage_Etat_des_Lieux;
        List<C_Z_EDL_Reperage_Clef> _EDL_Reperage_Clef;
        List<C_Z_EDL_Reperage_Autre> _EDL_Reperage_Autre;
        List<C_Z_EDL_Annexes> _EDL_Documents_Annexe;
        C_Z_Tantiemes_General _Tantiemes_General;
        /// <summary>
        /// Three Tantiemes lists share C_Z_Tantiemes_ClassePrincipale (Apres, Avant,
        /// Intermediaire). Results and coefficients use their own types.
        /// </summary>
        List<C_Z_Tantiemes_ClassePrincipale> _Tantiemes_Liste_Apres;
        List<C_Z_Tantiemes_ClassePrincipale> _Tantiemes_Liste_Avant;
        List<C_Z_Tantiemes_ClassePrincipale> _Tantiemes_Liste_Intermediaire;
        List<C_Z_Tantiemes_ClasseResultat> _Tantiemes_Resultat;
        C_Z_Tantiemes_Coefficients _Tantiemes_Coefficients;
        List<C_Z_Documents_Annexes> _Tantieme_Documents_Annexe;
        /// <summary>
        /// Risques_pro has no _General object; _Risques_pro_Etablissement is its only single
        /// object, next to six lists.
        /// </summary>
        List<C_Z_Risques_pro> _Risques_pro_Tables;
        C_Z_Risques_pro_Etablissement _Risques_pro_Etablissement;
        List<C_Z_Risques_pro_Listes> _Risques_pro_Listes;
        List<C_Z_Risques_pro_MainCourante> _Risques_pro_MainCourante;
        List<C_Z_Risques_pro_Unite> _Risques_pro_Unites;
        List<C_Z_Risques_pro_Penibilite_Personnel> _Risques_pro_Penibilite_Personnel;
        List<C_Z_Risques_pro_Penibilite_FICHE> _Risques_pro_Penibilite_Fiche;
        List<C_Z_Risques_pro_Penibilite_FICHE_Exposition> _Risques_pro_Penibilite_Fiche_Exposition;
        /// <summary>
        /// The CtrlElec group holds two single objects: the general one here and
        /// _CtrlElec_CaracteristiquesPrincipales at its end. Its HT and BT lists and its own
        /// annexes type C_Z_Control_Elec_Annexes sit between them.
        /// </summary>
        C_Z_Control_Elec_General _CtrlElec_General;
        List<C_Z_Control_Elec_Zones> _CtrlElec_Zones;
        List<C_Z_Control_Elec_General_HT> _CtrlElec_General_HT;
        List<C_Z_Control_Elec_Reperage_HT> _CtrlElec_Reperage_HT;
        List<C_Z_Control_Elec_General_BT> _CtrlElec_General_BT;
        List<C_Z_Control_Elec_Controleurs> _CtrlElec_Controleurs;
        List<C_Z_Control_Elec_Sources> _CtrlElec_Sources;
        List<C_Z_Control_Elec_armoire> _CtrlElec_Armoires;
        List<C_Z_Control_Elec_Piece> _CtrlElec_Piece;
        List<C_Z_Control_Elec_ArticlesCdt> _CtrlElec_ArticlesCdt;
        List<C_Z_Control_Elec_Annexes> _CtrlElec_Annexes;
        List<C_Z_Control_Elec_ClassementLocaux> _CtrlElec_ClassementLocaux;
        C_Z_Control_Elec_CaracteristiquesPrincipales _CtrlElec_CaracteristiquesPrincipales;
        C_Z_CtrlGaz_General _CtrlGaz_General;
        List<C_Z_CtrlGaz_Conformites> _CtrlGaz_Conformites;
        C_Z_Ctrl_Levage_general _CtrlLevage_General;
        List<C_Z_Ctrl_Levage_appareils> _CtrlLevage_Appareils;
        List<C_Z_Ctrl_Levage_appareils_PTC> _CtrlLevage_Appareils_PTC;
        /// <summary>
        /// RT2012 keeps separate avant and après single objects of different types. Only the après
        /// side has lists (isolant, generateur).
        /// </summary>
        C_Z_RT2012avTvx _RT2012_AvTvx_General;
        C_Z_RT2012apTvx _RT2012_ApTvx_General;
        List<C_Z_RT2012_apres_travaux_DTG_Isolation> _RT2012_ApTvx_isolant;
        List<C_Z_RT2012_apres_travaux_DTG_Generateur> _RT2012_ApTvx_Generateur;
        C_Z_Handicape_General _Handicap_Diag_General;
        List<C_Z_Handicape_Details> _Handicap_Diag_Reperage;
        C_Z_HomeInspection_General _HomeInspection_General;
        List<C_Z_HomeInspection_Section> _HomeInspection_Section;
        List<C_Z_HomeInspection_Criteres> _HomeInspection_Criteres;
        List<C_Z_HomeInspection_Commentaires> _HomeInspection_Commentaires;
        /// <summary>
        /// The 4PT and WindMit component lists, and the DATA objects declared after them, share the
        /// Torlavo.Fonction_Communes form types. A change to those types affects both forms, and
        /// the custom modules at the end of this file as well.
        /// </summary>
        List<Torlavo.Fonction_Communes.C_Composants_Formulaire_Libre> _HomeInspection_Composants_4PT;
        List<Torlavo.Fonction_Communes.C_Composants_Formulaire_Libre> _HomeInspection_Composants_WindMit;
        Torlavo.Fonction_Communes.C_Composants_Formulaire_Libre_DATA _HomeInspection_Composants_DATA_4PT;
        Torlavo.Fonction_Communes.C_Composants_Formulaire_Libre_DATA _HomeInspection_Composants_DATA_WindMit;
        /// <summary>
        /// HomeInspection has three annexes lists, one for Wind, one for 4PT and one without a
        /// suffix, all of the shared C_Z_Documents_Annexes type.
        /// </summary>
        List<C_Z_Documents_Annexes> _HomeInspection_Documents_Annexe_Wind;
        List<C_Z_Documents_Annexes> _HomeInspection_Documents_Annexe_4PT;
        List<C_Z_Documents_Annexes> _HomeInspection_Documents_Annexe;
        C_Z_Incendie_General _Incendie_General;
        List<C_Z_Incendie_Reperage> _Incendie_Reperage;

        List<C_Z_Incendie_Reperage_DAAF> _Incendie_Reperage_DAAF;
        /// <summary>
        /// The PbEau group, including its own embedded-images list of the same type as
        /// _Plan_Liste_Images_Incorporees.
        /// </summary>
        C_Z_PbEau_General _PbEau_General;
        List<C_Z_PbEau_Reperage> _PbEau_Reperage;
        List<C_General_Plan_Images> _PbEau_Plan_Liste_Images_Incorporees;
        List<C_Z_PbEau_PV> _PbEau_Listes_PV;
        C_Z_PISCINE_General _PISCINE_General;
        List<C_Z_PISCINE_Reperage> _PISCINE_Reperage;
        C_Z_SRU_General _SRU_General;
        List<C_Z_SRU_Reperage> _SRU_Reperage;
        List<C_Z_Documents_Annexes> _SRU_Annexes;
        List<C_Z_SRU_Liste_Documents> _SRU_Liste_Documents;
        List<C_Z_SRU_non_vu> _SRU_Collection_Classe_ElementNonVus;
        /// <summary>
        /// Assainissement keeps four lists: non-collectif or collectif, autonome, and the EU and EP
        /// collectif lists.
        /// </summary>
        C_Z_Assainissement_General _Assainissement_General;
        List<C_Z_Assainissement_Reperage> _Assainissement_Reperage_Non_Collectif_Ou_Collectif;
        List<C_Z_Assainissement_Reperage_Autonome> _Assainissement_Reperage_Autonome;
        List<C_Z_Assainissement_Collectif_EU> _Assainissement_Collectif_EU;
        List<C_Z_Assainissement_Collectif_EP> _Assainissement_Collectif_EP;
        /// <summary>
        /// PTZ has three repérage lists numbered 1 to 3, each of its own type.
        /// </summary>
        C_Z_PTZ_General _PTZ_General;
        List<C_Z_PTZ_Reperage_1> _PTZ_Reperage_1;
        List<C_Z_PTZ_Reperage_2> _PTZ_Reperage_2;
        List<C_Z_PTZ_Reperage_3> _PTZ_Reperage_3;
        C_Z_Ascenseur_General _Ascenseur_General;
        List<C_Z_Ascenseur_Reperage_1> _Ascenseur_Reperage;
        C_Z_Radon_General _Radon_General;
        List<C_Z_Radon_Batiment> _Radon_Batiment;
        List<C_Z_Radon_appareil> _Radon_appareil;
        List<C_Z_Radon_Zone> _Radon_Zone;
        List<C_Z_Documents_Annexes> _Radon_Documents_Annexe;
        C_Z_Robien_General _Robien_General;
        List<C_Z_Robien_Reperage> _Robien_Reperage;
        List<C_Z_Robien_Listes1> _Robien_Liste1;
        List<C_Z_Robien_Listes2> _Robien_Liste2;
        C_Z_MoldInspection_General _MoldInspection_General;
        List<C_Z_MoldInspection_Appareils> _MoldInspection_Appareils;
        List<C_Z_MoldInspection_Reperage> _MoldInspection_Reperage;
        List<C_Z_MoldInspection_DetailZone> _MoldInspection_DetailZone;
        List<C_Z_Documents_Annexes> _MoldInspection_Documents_Annexe;

        /// <summary>
        /// The Hand_Exp group: one general object, piece, repérage and recommandation lists, and a
        /// set of ADAP lists that has its own annexes type C_Z_Exp_Handicape_ADAP_annexes.
        /// </summary>
        C_Z_Exp_Handicape_General _Hand_Exp_General;
        List<C_Z_Exp_Handicape_Pieces_Toutes> _Hand_Exp_Pieces_Toutes;

        List<C_Z_Exp_Handicape_Pieces> _Hand_Exp_Pieces;
        List<C_Z_Exp_Handicape_Pieces_Non_Visitees> _Hand_Exp_Pieces_Non_Visitees;
        List<C_Z_Exp_Handicape_Reperage> _Hand_Exp_Reperage;
        List<C_Z_Exp_Handicape_Reperage_Avancement> _Hand_Exp_Reperage_Avancement;
        List<C_Z_Exp_Handicape_Recommandations> _Hand_Exp_Reperage_Recommandations;
        List<C_Z_Exp_Handicape_ADAP_annexes> _Hand_Exp_ADAP_Documents_Annexe;
        List<C_Z_Exp_Handicape_ADAP_actions> _Hand_Exp_ADAP_Actions_Programmees;
        List<C_Z_Exp_Handicape_ADAP_Demandeur> _Hand_Exp_ADAP_Demandeurs;
        List<C_Z_Exp_Handicape_ADAP_Etablissement> _Hand_Exp_ADAP_Etablissements;
        List<C_Z_Exp_Handicape_ADAP_15797_1> _Hand_Exp_ADAP_15797_1;
        List<C_Z_Exp_Handicape_ADAP_15797_2> _Hand_Exp_ADAP_15797_2;

        /// <summary>
        /// One mission-type object sits ahead of seven Hotel groups: H, M, RT, VRT, RL, VV and C.
        /// Each group has a general object, a Reperage list, a Surfaces list, two NonObtenus lists
        /// and two Resultats lists. H, RT, RL, VV and C add Chambre_Liste and Chambre lists, and VV
        /// and C add Surfaces_Pension.
        /// </summary>
        C_Z_Hotel_General_Type_Mission _Hotel_General_Type_Mission;
        C_Z_Hotel_H_General _Hotel_H_General;
        List<C_Z_Hotel_Reperage> _Hotel_H_Reperage;
        List<C_Z_Hotel_H_Chambre_Liste> _Hotel_H_Chambre_Liste;
        List<C_Z_Hotel_H_Chambre> _Hotel_H_Chambre;
        List<C_Z_Hotel_H_Surfaces> _Hotel_H_Surfaces;
        /// <summary>
        /// Every Hotel group uses C_Z_Hotel_Reperage for its Reperage and both NonObtenus lists, so
        /// 21 lists share that class and a change to it reaches all of them.
        /// </summary>
        List<C_Z_Hotel_Reperage> _Hotel_H_CriteresObligatoires_NonObtenus;
        List<C_Z_Hotel_Reperage> _Hotel_H_CriteresCarte_NonObtenus;
        List<C_Z_Hotel_H_Resultats_CriteresObligatoires> _Hotel_H_Resultats_CriteresObligatoires;
        List<C_Z_Hotel_H_Resultats_CriteresCarte> _Hotel_H_Resultats_CriteresCarte;


        C_Z_Hotel_M_General _Hotel_M_General;
        List<C_Z_Hotel_Reperage> _Hotel_M_Reperage;
        List<C_Z_Hotel_M_Surfaces> _Hotel_M_Surfaces;
        List<C_Z_Hotel_Reperage> _Hotel_M_CriteresObligatoires_NonObtenus;
        List<C_Z_Hotel_Reperage> _Hotel_M_CriteresCarte_NonObtenus;
        List<C_Z_Hotel_M_Resultats_CriteresObligatoires> _Hotel_M_Resultats_CriteresObligatoires;
        List<C_Z_Hotel_M_Resultats_CriteresCarte> _Hotel_M_Resultats_CriteresCarte;

        C_Z_Hotel_RT_General _Hotel_RT_General;
        List<C_Z_Hotel_Reperage> _Hotel_RT_Reperage;
        List<C_Z_Hotel_RT_Chambre_Liste> _Hotel_RT_Chambre_Liste;
        List<C_Z_Hotel_RT_Chambre> _Hotel_RT_Chambre;
        List<C_Z_Hotel_RT_Surfaces> _Hotel_RT_Surfaces;
        List<C_Z_Hotel_Reperage> _Hotel_RT_CriteresObligatoires_NonObtenus;
        List<C_Z_Hotel_Reperage> _Hotel_RT_CriteresCarte_NonObtenus;
        List<C_Z_Hotel_RT_Resultats_CriteresObligatoires> _Hotel_RT_Resultats_CriteresObligatoires;
        List<C_Z_Hotel_RT_Resultats_CriteresCarte> _Hotel_RT_Resultats_CriteresCarte;

        C_Z_Hotel_VRT_General _Hotel_VRT_General;
        List<C_Z_Hotel_Reperage> _Hotel_VRT_Reperage;
        List<C_Z_Hotel_VRT_Surfaces> _Hotel_VRT_Surfaces;
        List<C_Z_Hotel_Reperage> _Hotel_VRT_CriteresObligatoires_NonObtenus;
        List<C_Z_Hotel_Reperage> _Hotel_VRT_CriteresCarte_NonObtenus;
        List<C_Z_Hotel_VRT_Resultats_CriteresObligatoires> _Hotel_VRT_Resultats_CriteresObligatoires;
        List<C_Z_Hotel_VRT_Resultats_CriteresCarte> _Hotel_VRT_Resultats_CriteresCarte;

        C_Z_Hotel_RL_General _Hotel_RL_General;
        List<C_Z_Hotel_Reperage> _Hotel_RL_Reperage;
        List<C_Z_Hotel_RL_Chambre_Liste> _Hotel_RL_Chambre_Liste;
        List<C_Z_Hotel_RL_Chambre> _Hotel_RL_Chambre;
        List<C_Z_Hotel_RL_Surfaces> _Hotel_RL_Surfaces;
        List<C_Z_Hotel_Reperage> _Hotel_RL_CriteresObligatoires_NonObtenus;
        List<C_Z_Hotel_Reperage> _Hotel_RL_CriteresCarte_NonObtenus;
        List<C_Z_Hotel_RL_Resultats_CriteresObligatoires> _Hotel_RL_Resultats_CriteresObligatoires;
        List<C_Z_Hotel_RL_Resultats_CriteresCarte> _Hotel_RL_Resultats_CriteresCarte;

        C_Z_Hotel_VV_General _Hotel_VV_General;
        List<C_Z_Hotel_Reperage> _Hotel_VV_Reperage;
        List<C_Z_Hotel_VV_Chambre_Liste> _Hotel_VV_Chambre_Liste;
        List<C_Z_Hotel_VV_Chambre> _Hotel_VV_Chambre;
        List<C_Z_Hotel_VV_Surfaces> _Hotel_VV_Surfaces;
        List<C_Z_Hotel_VV_Surfaces_Pension> _Hotel_VV_Surfaces_Pension;
        List<C_Z_Hotel_Reperage> _Hotel_VV_CriteresObligatoires_NonObtenus;
        List<C_Z_Hotel_Reperage> _Hotel_VV_CriteresCarte_NonObtenus;
        List<C_Z_Hotel_VV_Resultats_CriteresObligatoires> _Hotel_VV_Resultats_CriteresObligatoires;
        List<C_Z_Hotel_VV_Resultats_CriteresCarte> _Hotel_VV_Resultats_CriteresCarte;

        C_Z_Hotel_C_General _Hotel_C_General;
        List<C_Z_Hotel_Reperage> _Hotel_C_Reperage;
        List<C_Z_Hotel_C_Chambre_Liste> _Hotel_C_Chambre_Liste;
        List<C_Z_Hotel_C_Chambre> _Hotel_C_Chambre;
        List<C_Z_Hotel_C_Surfaces> _Hotel_C_Surfaces;
        List<C_Z_Hotel_C_Surfaces_Pension> _Hotel_C_Surfaces_Pension;
        List<C_Z_Hotel_Reperage> _Hotel_C_CriteresObligatoires_NonObtenus;
        List<C_Z_Hotel_Reperage> _Hotel_C_CriteresCarte_NonObtenus;
        List<C_Z_Hotel_C_Resultats_CriteresObligatoires> _Hotel_C_Resultats_CriteresObligatoires;
        List<C_Z_Hotel_C_Resultats_CriteresCarte> _Hotel_C_Resultats_CriteresCarte;


        C_Z_DPN_General _DPN_General;
        List<C_Z_Documents_Annexes> _DPN_Documents_Annexe;


        /// <summary>
        /// The Logement_Decent group has two document lists: _Logement_Decent_Documents of type
        /// C_Z_LogDec_Documents, and the annexes list of the shared type.
        /// </summary>
        C_Z_LogDec_General _Logement_Decent_General;
        List<C_Z_LogDec_GrillEval> _Logement_Decent_GriEval;
        List<C_Z_LogDec_SurfLog> _Logement_Decent_SurfLog;
        List<C_Z_LogDec_Actions> _Logement_Decent_Actions;
        List<C_Z_LogDec_Resultats> _Logement_Decent_Resultats;
        List<C_Z_LogDec_Documents> _Logement_Decent_Documents;
        List<C_Z_Documents_Annexes> _Logement_Decent_Annexes;

        /// <summary>
        /// Climatisation has one general object and seven lists, and no annexes list.
        /// </summary>
        C_Z_Climatisation_General _Climatisation_General;
        List<C_Z_Climatisation_Information> _Climatisation_Information;
        List<C_Z_Climatisation_Batiment> _Climatisation_Batiment;
        List<C_Z_Climatisation_Documentation> _Climatisation_Documentation;
        List<C_Z_Climatisation_Unite> _Climatisation_Unite;
        List<C_Z_Climatisation_Verifications> _Climatisation_Verifications;
        List<C_Z_Climatisation_Dimensionnement> _Climatisation_Dimensionnement;
        List<C_Z_Climatisation_Recommandations> _Climatisation_Recommandations;

        C_Z_INFILT_A_General _Infiltro_General;
        List<C_Z_INFILT_A_ResultatsCombines> _Infiltro_List_ResultatsCombines;
        List<C_Z_INFILT_AA_Enveloppe> _Infiltro_List_Enveloppe;
        List<C_Z_INFILT_AC_Appareils> _Infiltro_List_Appareils;
        List<C_Z_INFILT_AC_ControleService> _Infiltro_List_ControleService;
        List<C_Z_INFILT_AD_ESSAIDebitNul> _Infiltro_List_EssaiDebitNul;
        List<C_Z_INFILT_AB_PieceEnv> _Infiltro_List_ListePieceEnv;

        List<C_Z_INFILT_AB_CommentaireEnv> _Infiltro_List_ListeCommentaireEnv;

        List<C_Z_INFILT_AD_ESSAIMesures> _Infiltro_List_EssaiMesures;
        List<C_Z_INFILT_AD_ESSAI> _Infiltro_List_Essai;

        List<C_Z_INFILT_Ouvertures> _Infiltro_List_Ouvertures;
        /// <summary>
        /// Declared as a single object, not a List, unlike its _Infiltro_List_ neighbours, so it is
        /// read and assigned directly rather than iterated.
        /// </summary>
        C_Z_INFILT_PARAMETRESRETRO _Infiltro_List_ParametresRetro;
        List<C_Z_Documents_Annexes> _INFILT_Documents_Annexe;
        List<C_Z_INFILT_Lots> _Infiltro_List_Lots;

        /// <summary>
        /// DevInterneClient has one general object and one list of fields.
        /// </summary>
        C_Z_DevInterneClient_General _DevInterneClient_General;
        List<C_Z_DevInterneClient> _DevInterneClient_Liste_Champs;


        /// <summary>
        /// The three arrays below are the only initialized fields. Each is created with length 3,
        /// so the valid indexes are 0 to 2 and index 3 throws IndexOutOfRangeException. Creating an
        /// array does not create its elements: each slot holds null until a list or DATA object is
        /// stored in it.
        /// </summary>
        List<Torlavo.Fonction_Communes.C_Composants_Formulaire_Libre>[] _DevModulesPerso_Composants_Module_Perso = new List<Torlavo.Fonction_Communes.C_Composants_Formulaire_Libre>[3];
        /// <summary>
        /// Same length as the arrays beside it, so one index from 0 to 2 is in range for all three.
        /// </summary>
        Torlavo.Fonction_Communes.C_Composants_Formulaire_Libre_DATA[] _DevModulesPerso_Composants_DATA_Module_Perso = new Torlavo.Fonction_Communes.C_Composants_Formulaire_Libre_DATA[3];
        /// <summary>
        /// Like the components array, each slot here is null until a
        /// List&lt;C_Z_Documents_Annexes&gt; is assigned to it, so a slot must be filled before
        /// items can be added to it.
        /// </summary>
        List<C_Z_Documents_Annexes>[] _DevModulesPerso_Documents_Annexe_Module_Perso = new List<C_Z_Documents_Annexes>[3];


    }
}
