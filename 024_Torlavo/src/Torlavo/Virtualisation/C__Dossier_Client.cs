/*
 * Holds one client dossier as a flat set of public auto-properties, grouped by section:
 * field-session timing, software version, property data and conclusions, actors and appointments,
 * rooms, photos and plans, descriptions, then the Amiante families, Dechet and ERNMT. The class
 * has no logic, so nothing is validated or kept consistent between sections. No property has an
 * initializer, so every list and section object is null until assigned, and callers must check
 * before iterating.
 */
using System.Collections.Generic;

namespace Torlavo.Virtualisation {
    internal partial class C__Dossier_Client {
        /// <summary>
        /// Defaults to DateTime.MinValue when never set, so an unset date reads as that value
        /// rather than as missing.
        /// </summary>
        public System.DateTime Date_Ouverture_Partie_terrain { get; set; }
        /// <summary>
        /// Defaults to TimeSpan.Zero if unassigned; it is stored apart from the opening date, so
        /// neither is recomputed from the other.
        /// </summary>
        public System.TimeSpan Duree_Ouverture_Partie_terrain_initiale { get; set; }

        /// <summary>
        /// Single-object sections like this one start null, unlike the value-typed timing fields
        /// above.
        /// </summary>
        public C_Z_Version_logiciel Version_Logiciel { get; set; }
        public C_General_Bien Generalbien { get; set; }
        public C_Z_Conclusions_Details Conclusions_Principales { get; set; }
        public C_Z_Conclusions Conclusions_Rapports { get; set; }
        /// <summary>
        /// An unassigned list here and below is null rather than empty, so a missing section and
        /// one with zero entries must be checked separately.
        /// </summary>
        public List<C_Z_Conclusions_ModuleFilRouge> Conclusions_ModuleFilRouge { get; set; }
        public List<C_Z_acteurs_liste_intervenants> General_Liste_Acteurs_liste_intervenants { get; set; }
        public List<C_Z_Acteurs_liste_rdv> General_Liste_Acteurs_liste_rdv { get; set; }
        public List<C_General_Pieces_Toutes> General_Liste_Pieces { get; set; }
        public List<C_General_Revision> General_Revision { get; set; }
        public List<C_General_Bien_conclusions> Conclusions_Automatiques_Manuelles { get; set; }
        public List<C_Informations_operateurs> General_Liste_Operateurs { get; set; }

        /// <summary>
        /// Photo and plan lists are separate from the numbering properties below, so changing a
        /// list does not update those properties.
        /// </summary>
        public List<C_General_Photo> Photos_Liste { get; set; }
        public List<C_General_Plan> Plan_Liste { get; set; }
        public List<C_General_Plan_Images> Plan_Liste_Images_Incorporees { get; set; }
        public C_General_Photo_General Photos_Proprietes_numerotation { get; set; }
        public C_General_Plan_General Plan_Proprietes_numerotation { get; set; }

        /// <summary>
        /// Description lists exist per building, per room and for CREP; the General, Perval and OPH
        /// objects are single sections beside them.
        /// </summary>
        public List<C_General_Desciption> General_Liste_Desciption_Batiements { get; set; }
        public List<C_General_Desciption_Pieces> General_Liste_Desciption_Pieces { get; set; }
        public List<C_General_Desciption_Pieces_CREP> General_Liste_Desciption_CREP { get; set; }
        public C_General_Desciption_General General_Desciption_General { get; set; }
        public C_General_Desciption_Perval General_Desciption_Perval { get; set; }
        public C_General_Desciption_OPH General_Desciption_OPH { get; set; }

        /// <summary>
        /// Amiante data is one general object plus one independent list per record kind; this class
        /// does not tie an element to its samples or analyses.
        /// </summary>
        public C_Z_Amiante_General Amiante_Classe_General { get; set; }
        public List<C_Z_Amiante_Element_Diagnostic> Amiante_Collection_Classe_Element_Diagnostic { get; set; }
        public List<C_Z_Amiante_prelevement> Amiante_Collection_Classe_Prelevements { get; set; }
        public List<C_Z_Amiante_doc_remis> Amiante_Collection_Classe_DocRemis { get; set; }
        public List<C_Z_Amiante_Ecart_Norme> Amiante_Collection_Ecart_Norme { get; set; }
        public List<C_Z_Amiante_non_vu> Amiante_Collection_Classe_ElementNonVus { get; set; }
        public List<C_General_Amiante_Analyses> Amiante_Collection_Classe_General_Analyses { get; set; }
        public List<C_Z_Amiante_Travaux> Amiante_Collection_Travaux { get; set; }
        /// <summary>
        /// C_Z_Documents_Annexes is reused by several sections, but each has its own property, so
        /// assigning annexes here fills none of the others.
        /// </summary>
        public List<C_Z_Documents_Annexes> Amiante_Documents_Annexe { get; set; }

        /// <summary>
        /// AmianteAPTX repeats the general, documents, deviations and annexes pattern with its own
        /// item types.
        /// </summary>
        public C_Z_AmianteApTvx_General AmianteAPTX_General { get; set; }
        public List<C_Z_AmianteApTvx_doc_remis> AmianteAPTX_doc_remis { get; set; }
        public List<C_Z_AmianteApTvx_Liste_Secteur> AmianteAPTX_Liste_Secteur { get; set; }
        public List<C_Z_AmianteApTvx_AnalyseSurface> AmianteAPTX_AnalyseSurface { get; set; }
        public List<C_Z_AmianteApTvx_Ecart_Norme> AmianteAPTX_Ecart_Norme { get; set; }
        public List<C_Z_Documents_Annexes> AmianteAPTX_Documents_Annexe { get; set; }

        /// <summary>
        /// AmianteEmpouss splits into Statique lists for buildings, zones, rooms, samples and
        /// sequences, and Indiv lists for ZEH, events, sequences and samples.
        /// </summary>
        public C_Z_Amiante_Empouss_General AmianteEmpouss_General { get; set; }
        public List<C_Z_Amiante_EmpoussStatique_Batiment> AmianteEmpoussStatique_Batiment { get; set; }
        public List<C_Z_Amiante_EmpoussStatique_Zone> AmianteEmpoussStatique_Zone { get; set; }
        public List<C_Z_Amiante_EmpoussStatique_ListePieces> AmianteEmpoussStatique_ListePiece { get; set; }
        public List<C_Z_Amiante_EmpoussStatique_Prelevement> AmianteEmpoussStatique_Prlvt { get; set; }
        public List<C_Z_Amiante_EmpoussStatique_Prelevement_Sequence> AmianteEmpoussStatique_PrlvtSequence { get; set; }
        public List<C_Z_Amiante_EmpoussIndiv_ZEH> AmianteEmpoussIndiv_ZEH { get; set; }
        public List<C_Z_Amiante_EmpoussIndiv_Envenement> AmianteEmpoussIndiv_Evenement { get; set; }
        public List<C_Z_Amiante_EmpoussIndiv_Sequences> AmianteEmpoussIndiv_Sequence { get; set; }
        public List<C_Z_Amiante_EmpoussIndiv_PrvltIndiv> AmianteEmpoussIndiv_Prelevement { get; set; }
        public List<C_Z_Documents_Annexes> AmianteEmpouss_Annexes { get; set; }
        public List<C_Z_Amiante_Empouss_doc_remis> AmianteEmpouss_DocRemis { get; set; }
        public List<C_Z_Amiante_Empouss_Ecart_Norme> AmianteEmpouss_EcartNorme { get; set; }
        public List<C_Z_Amiante_Empouss_Materiel> AmianteEmpouss_Materiel { get; set; }
        public List<C_Z_Amiante_Empouss_MEST> AmianteEmpouss_MEST { get; set; }

        /// <summary>
        /// AmianteHAP keeps the general-plus-lists layout, adding Carottes and Couches.
        /// </summary>
        public C_Z_Amiante_HAP_General AmianteHAP_General { get; set; }
        public List<C_Z_Amiante_HAP_Carotte> AmianteHAP_Carottes { get; set; }
        public List<C_Z_Amiante_HAP_Couches> AmianteHAP_Couches { get; set; }
        public List<C_Z_Documents_Annexes> AmianteHAP_Annexes { get; set; }
        public List<C_Z_Amiante_HAP_doc_remis> AmianteHAP_DocRemis { get; set; }
        public List<C_Z_Amiante_HAP_Ecart_Norme> AmianteHAP_EcartNorme { get; set; }
        public List<C_Z_Amiante_HAP_PVAnalyses> AmianteHAP_PVAnalyses { get; set; }

        /// <summary>
        /// The strategy section has no general object, only components and annexes.
        /// </summary>
        public List<C_Z_Amiante_Strategie_Composants> Amiante_Strategie_Composant { get; set; }
        public List<C_Z_Documents_Annexes> Amiante_Strategie_Annexes { get; set; }

        /// <summary>
        /// Dechet has a general object and lists for zones, buildings, items, results, imports and
        /// documents.
        /// </summary>
        public C_Z_Dechet_General Dechet_General { get; set; }
        public List<C_Z_Dechet_Zone_Toutes> Dechet_Zone_Toutes { get; set; }
        public List<C_Z_Dechet_Batiments> Dechet_Batiments { get; set; }
        public List<C_Z_Dechet> Dechet_ListeDechet { get; set; }
        public List<C_Z_Dechet_Resultats> Dechet_Resultats { get; set; }
        public List<C_Z_Dechet_FilliereRet> Dechet_FiliereRet { get; set; }
        public List<C_Z_Dechet_Import> Dechet_Import { get; set; }
        public List<C_Z_Dechet_Liste_Documents> Dechet_Liste_Documents { get; set; }

        /// <summary>
        /// ERNMT ends the dossier with a general object and separate lists for maps, PEB maps,
        /// Sinistres and Risques.
        /// </summary>
        public C_Z_ERNT_General ERNMT_General { get; set; }
        public List<C_Z_ERNT_CARTES> ERNMT_Cartes { get; set; }
        public List<C_Z_ERNT_CARTES_PEB> ERNMT_Cartes_PEB { get; set; }
        public List<C_Z_ERNT_SINISTRE> ERNMT_Sinistres { get; set; }
        public List<C_Z_ERNT_Risques> ERNMT_Risques { get; set; }
    }
}
