/*
 * Extends the client dossier class with public auto-properties, one per stored data block for each
 * diagnostic kind, grouped under section comments. Most groups pair one general object with lists
 * of detail rows, and some also keep a list of annexed documents. No property has an initializer
 * or accessor logic, so every value is null until code elsewhere in the partial class assigns it.
 * Setters are public, so any caller can swap a whole list or object, and readers then see that new
 * reference.
 */
using System.Collections.Generic;
using Torlavo.Virtualisation.Devis;
using Torlavo.Virtualisation.Facturation;
using Torlavo.Fonction_Communes;
using System.Net.Http.Headers;
using Microsoft.Web.WebView2.WinForms;
using Microsoft.Web.WebView2.Core;
using System.ComponentModel.DataAnnotations;
using Serilog;




#region **************************  METHODE DU DOSSIER
namespace Torlavo.Virtualisation
{
    public partial class C__Dossier_Client
    {

        // CREP
        public List<C_Z_CREP_recap_UD_piece> CREP_Recap_UD_Pieces { get; set; }
        /// <summary>
        /// Lists start null: call sites must create the list before calling Add, or a
        /// NullReferenceException follows.
        /// </summary>
        public List<C_Z_CREP_recap_UD_Non_Mesurees> CREP_Recap_UD_Non_Mesurees { get; set; }
        /// <summary>
        /// A single object rather than a list, so a dossier holds at most one such block per group.
        /// </summary>
        public C_Z_CREP_General CREP_General { get; set; }
        public List<C_Z_CREP_AvtTravaux_liste> CREP_Avt_ListeTravaux { get; set; }
        /// <summary>
        /// Several groups use the same element type, C_Z_Documents_Annexes, yet each keeps its own
        /// list, so an annex added to one group does not appear in another.
        /// </summary>
        public List<C_Z_Documents_Annexes> CREP_Documents_Annexe { get; set; }
        public List<C_Z_CREP_non_vu> CREP_Collection_Classe_ElementNonVus { get; set; }

        /// <summary>
        /// This second block sits beside the first under the same section and uses its own general
        /// type, row lists and annex list.
        /// </summary>
        public C_Z_CREPApTx_General CREPApTx_General { get; set; }
        public List<C_Z_CREPApTx_Trace> CREPApTx_trace { get; set; }
        public List<C_Z_CREPApTx_Echantillons> CREPApTx_Echantillons { get; set; }
        /// <summary>
        /// Kept apart from CREP_Documents_Annexe even though both hold the same element type.
        /// </summary>
        public List<C_Z_Documents_Annexes> CREPAPTX_Documents_Annexe { get; set; }

        // EDL
        public C_Z_EDL_General EDL_General { get; set; }
        public List<C_Z_EDL_Reperage_Compteur> EDL_Releve_Compteurs { get; set; }
        public List<C_Z_EDL_Reperage> EDL_Reperage_Etat_des_Lieux { get; set; }
        public List<C_Z_EDL_Reperage_Clef> EDL_Reperage_Clef { get; set; }
        public List<C_Z_EDL_Reperage_Autre> EDL_Reperage_Autre { get; set; }
        /// <summary>
        /// Unlike most annex lists here, this one uses a type specific to its group,
        /// C_Z_EDL_Annexes.
        /// </summary>
        public List<C_Z_EDL_Annexes> EDL_Documents_Annexe { get; set; }

        // Tantièmes
        public C_Z_Tantiemes_General Tantiemes_General { get; set; }
        /// <summary>
        /// These three lists share one element type, so only the property chosen tells their
        /// contents apart, and rows moved between them keep the same shape.
        /// </summary>
        public List<C_Z_Tantiemes_ClassePrincipale> Tantiemes_Liste_Apres { get; set; }
        public List<C_Z_Tantiemes_ClassePrincipale> Tantiemes_Liste_Avant { get; set; }
        public List<C_Z_Tantiemes_ClassePrincipale> Tantiemes_Liste_Intermediaire { get; set; }
        /// <summary>
        /// Holds rows of a separate result type, distinct from the three lists above.
        /// </summary>
        public List<C_Z_Tantiemes_ClasseResultat> Tantiemes_Resultat { get; set; }
        public C_Z_Tantiemes_Coefficients Tantiemes_Coefficients { get; set; }
        public List<C_Z_Documents_Annexes> Tantieme_Documents_Annexe { get; set; }

        // RisquesPro
        public List<C_Z_Risques_pro> Risques_pro_Tables { get; set; }
        /// <summary>
        /// This group has no General object; this single object takes that place beside the row
        /// lists.
        /// </summary>
        public C_Z_Risques_pro_Etablissement Risques_pro_Etablissement { get; set; }
        public List<C_Z_Risques_pro_Listes> Risques_pro_Listes { get; set; }
        public List<C_Z_Risques_pro_Unite> Risques_pro_Unites { get; set; }
        public List<C_Z_Risques_pro_MainCourante> Risques_pro_MainCourante { get; set; }
        public List<C_Z_Risques_pro_Penibilite_Personnel> Risques_pro_Penibilite_Personnel { get; set; }
        public List<C_Z_Risques_pro_Penibilite_FICHE> Risques_pro_Penibilite_Fiche { get; set; }
        public List<C_Z_Risques_pro_Penibilite_FICHE_Exposition> Risques_pro_Penibilite_Fiche_Exposition { get; set; }

        // Diag Elec
        public C_Z_Control_Elec_General CtrlElec_General { get; set; }
        public List<C_Z_Control_Elec_Zones> CtrlElec_Zones { get; set; }
        public List<C_Z_Control_Elec_General_HT> CtrlElec_General_HT { get; set; }
        public List<C_Z_Control_Elec_Reperage_HT> CtrlElec_Reperage_HT { get; set; }
        public List<C_Z_Control_Elec_General_BT> CtrlElec_General_BT { get; set; }
        public List<C_Z_Control_Elec_Controleurs> CtrlElec_Controleurs { get; set; }
        public List<C_Z_Control_Elec_Sources> CtrlElec_Sources { get; set; }
        public List<C_Z_Control_Elec_armoire> CtrlElec_Armoires { get; set; }
        public List<C_Z_Control_Elec_Piece> CtrlElec_Piece { get; set; }
        public List<C_Z_Control_Elec_ArticlesCdt> CtrlElec_ArticlesCdt { get; set; }
        /// <summary>
        /// Annexes for this group use C_Z_Control_Elec_Annexes rather than the shared annex type.
        /// </summary>
        public List<C_Z_Control_Elec_Annexes> CtrlElec_Annexes { get; set; }

        /// <summary>
        /// A single object placed after the group's lists, next to the one list that follows it.
        /// </summary>
        public C_Z_Control_Elec_CaracteristiquesPrincipales CtrlElec_CaracteristiquesPrincipales { get; set; }
        public List<C_Z_Control_Elec_ClassementLocaux> CtrlElec_ClassementLocaux { get; set; }

        // Diag Gaz
        public C_Z_CtrlGaz_General CtrlGaz_General { get; set; }
        /// <summary>
        /// This group holds only one general object and one list of rows.
        /// </summary>
        public List<C_Z_CtrlGaz_Conformites> CtrlGaz_Conformites { get; set; }

        // ArrêtéLevage
        public C_Z_Ctrl_Levage_general Ctrllevage_General { get; set; }
        public List<C_Z_Ctrl_Levage_appareils> CtrlLevage_Appareils { get; set; }
        /// <summary>
        /// A list separate from CtrlLevage_Appareils, with its own element type.
        /// </summary>
        public List<C_Z_Ctrl_Levage_appareils_PTC> CtrlLevage_Appareils_PTC { get; set; }

        // RT 2012
        public C_Z_RT2012avTvx RT2012_AvTvx_General { get; set; }
        /// <summary>
        /// Two single objects with different types, one beside the other, plus two row lists.
        /// </summary>
        public C_Z_RT2012apTvx RT2012_ApTvx_General { get; set; }
        public List<C_Z_RT2012_apres_travaux_DTG_Isolation> RT2012_ApTvx_isolant { get; set; }
        public List<C_Z_RT2012_apres_travaux_DTG_Generateur> RT2012_ApTvx_Generateur { get; set; }

        //HANDICAP
        public C_Z_Handicape_General Handicap_Diag_General { get; set; }
        public List<C_Z_Handicape_Details> Handicap_Diag_Reperage { get; set; }

        // HomeInspection
        public C_Z_HomeInspection_General HomeInspection_General { get; set; }
        public List<C_Z_HomeInspection_Section> HomeInspection_Section { get; set; }
        public List<C_Z_HomeInspection_Criteres> HomeInspection_Criteres { get; set; }
        public List<C_Z_HomeInspection_Commentaires> HomeInspection_Commentaires { get; set; }

        /// <summary>
        /// Each form-component list is paired with one data object of type
        /// C_Composants_Formulaire_Libre_DATA, here and for the second pair below.
        /// </summary>
        public List<C_Composants_Formulaire_Libre> HomeInspection_Composants_4PT { get; set; }
        public C_Composants_Formulaire_Libre_DATA HomeInspection_Composants_DATA_4PT { get; set; }
        public List<C_Composants_Formulaire_Libre> HomeInspection_Composants_WindMit { get; set; }
        public C_Composants_Formulaire_Libre_DATA HomeInspection_Composants_DATA_WindMit { get; set; }

        /// <summary>
        /// Three separate annex lists of the same type, one for the group itself and one for each
        /// form pair above.
        /// </summary>
        public List<C_Z_Documents_Annexes> HomeInspection_Documents_Annexe { get; set; }
        public List<C_Z_Documents_Annexes> HomeInspection_Documents_Annexe_4PT { get; set; }
        public List<C_Z_Documents_Annexes> HomeInspection_Documents_Annexe_Wind { get; set; }

        // Incendie
        public C_Z_Incendie_General Incendie_General { get; set; }
        public List<C_Z_Incendie_Reperage> Incendie_Reperage { get; set; }
        /// <summary>
        /// Held in its own list with its own element type, next to Incendie_Reperage.
        /// </summary>
        public List<C_Z_Incendie_Reperage_DAAF> Incendie_Reperage_DAAF { get; set; }


        // Pb EAU
        public C_Z_PbEau_General PbEau_General { get; set; }
        public List<C_Z_PbEau_Reperage> PbEau_Reperage { get; set; }
        /// <summary>
        /// Uses the shared C_General_Plan_Images element type instead of a type specific to this
        /// group.
        /// </summary>
        public List<C_General_Plan_Images> PbEau_Plan_Liste_Images_Incorporees { get; set; }
        public List<C_Z_PbEau_PV> PbEau_Listes_PV { get; set; }

        // diag Piscine
        public C_Z_PISCINE_General PISCINE_General { get; set; }
        /// <summary>
        /// The SRU section that follows holds only a general object, with no row or annex list.
        /// </summary>
        public List<C_Z_PISCINE_Reperage> PISCINE_Reperage { get; set; }

        // diag SRU
        public C_Z_SRU_General SRU_General { get; set; }



    }
}
#endregion
