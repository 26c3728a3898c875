/*
 * Holds the data of each kind of inspection inside one client dossier as public read-write
 * auto-properties. Most kinds have one single object for the kind as a whole and lists for
 * repeated detail rows. No property has an initializer, so every object and list stays null until
 * other code assigns it, and readers must check for null before using or enumerating one. Because
 * each setter is public, a caller can replace a whole list, and anyone still holding the old
 * reference keeps the old list.
 */
using System.Collections.Generic;
using System.Windows.Forms;
using VIBlend.Utilities;
using VIBlend.WinForms.DataGridView;
using System.Data.SQLite;
using Newtonsoft.Json;
using Torlavo.Fonction_Communes;

namespace Torlavo.Virtualisation
{
    partial class C__Dossier_Client
    {
        //CREP
        public List<C_Z_CREP_recap_UD_piece> CREP_Recap_UD_Pieces { get; set; }

        /// <summary>
        /// Kept apart from CREP_Recap_UD_Pieces and uses a different element type, so measured and
        /// unmeasured units are never mixed in one list.
        /// </summary>
        public List<C_Z_CREP_recap_UD_Non_Mesurees> CREP_Recap_UD_Non_Mesurees { get; set; }

        public C_Z_CREP_General CREP_General { get; set; }

        public List<C_Z_CREP_AvtTravaux_liste> CREP_Avt_ListeTravaux { get; set; }

        /// <summary>
        /// C_Z_Documents_Annexes is also the element type of the CREPApTx, Tantieme and
        /// HomeInspection annex lists, but each property is a separate list; the EDL and CtrlElec
        /// annexes use their own types.
        /// </summary>
        public List<C_Z_Documents_Annexes> CREP_Documents_Annexe { get; set; }

        public List<C_Z_CREP_non_vu> CREP_Collection_Classe_ElementNonVus { get; set; }

        //CREP Après Travaux
        public C_Z_CREPApTx_General CREPApTx_General { get; set; }

        /// <summary>
        /// Each list property in this group holds its own reference, independent of the other lists
        /// here and of the CREP lists above.
        /// </summary>
        public List<C_Z_CREPApTx_Trace> CREPApTx_trace { get; set; }
        public List<C_Z_CREPApTx_Echantillons> CREPApTx_Echantillons { get; set; }

        public List<C_Z_Documents_Annexes> CREPAPTX_Documents_Annexe { get; set; }

        //EDL
        public C_Z_EDL_General EDL_General { get; set; }

        /// <summary>
        /// The EDL repérage data is split by element type across this list and the three that
        /// follow, so code reading all of it must go through each list.
        /// </summary>
        public List<C_Z_EDL_Reperage_Compteur> EDL_Releve_Compteurs { get; set; }

        public List<C_Z_EDL_Reperage> EDL_Reperage_Etat_des_Lieux { get; set; }
        public List<C_Z_EDL_Reperage_Clef> EDL_Reperage_Clef { get; set; }
        public List<C_Z_EDL_Reperage_Autre> EDL_Reperage_Autre { get; set; }

        public List<C_Z_EDL_Annexes> EDL_Documents_Annexe { get; set; }

        //TANTIEMES
        public C_Z_Tantiemes_General Tantiemes_General { get; set; }

        /// <summary>
        /// Apres, Avant and Intermediaire share the element type C_Z_Tantiemes_ClassePrincipale but
        /// are three separate lists, so a row added to one does not appear in the others.
        /// </summary>
        public List<C_Z_Tantiemes_ClassePrincipale> Tantiemes_Liste_Apres { get; set; }
        public List<C_Z_Tantiemes_ClassePrincipale> Tantiemes_Liste_Avant { get; set; }
        public List<C_Z_Tantiemes_ClassePrincipale> Tantiemes_Liste_Intermediaire { get; set; }
        /// <summary>
        /// Uses its own element type, C_Z_Tantiemes_ClasseResultat, which differs from the three
        /// ClassePrincipale lists above.
        /// </summary>
        public List<C_Z_Tantiemes_ClasseResultat> Tantiemes_Resultat { get; set; }
        /// <summary>
        /// A single object, not a list, unlike the other Tantiemes members apart from
        /// Tantiemes_General.
        /// </summary>
        public C_Z_Tantiemes_Coefficients Tantiemes_Coefficients { get; set; }

        public List<C_Z_Documents_Annexes> Tantieme_Documents_Annexe { get; set; }

        //RPro
        public List<C_Z_Risques_pro> Risques_pro_Tables { get; set; }

        /// <summary>
        /// The only non-list member of the RPro group.
        /// </summary>
        public C_Z_Risques_pro_Etablissement Risques_pro_Etablissement { get; set; }
        public List<C_Z_Risques_pro_Listes> Risques_pro_Listes { get; set; }
        public List<C_Z_Risques_pro_Unite> Risques_pro_Unites { get; set; }
        public List<C_Z_Risques_pro_MainCourante> Risques_pro_MainCourante { get; set; }
        public List<C_Z_Risques_pro_Penibilite_Personnel> Risques_pro_Penibilite_Personnel { get; set; }
        /// <summary>
        /// The Fiche and Fiche_Exposition lists are separate collections, and no reference between
        /// them is expressed at this level.
        /// </summary>
        public List<C_Z_Risques_pro_Penibilite_FICHE> Risques_pro_Penibilite_Fiche { get; set; }
        public List<C_Z_Risques_pro_Penibilite_FICHE_Exposition> Risques_pro_Penibilite_Fiche_Exposition { get; set; }


        // --- CONTROLE ELECTRIQUE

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
        public List<C_Z_Control_Elec_Annexes> CtrlElec_Annexes { get; set; }
        /// <summary>
        /// One of only two single objects in the electrical group, the other being
        /// CtrlElec_General; every other member is a list.
        /// </summary>
        public C_Z_Control_Elec_CaracteristiquesPrincipales CtrlElec_CaracteristiquesPrincipales { get; set; }
        public List<C_Z_Control_Elec_ClassementLocaux> CtrlElec_ClassementLocaux { get; set; }


        //CONTROLE GAZ
        public C_Z_CtrlGaz_General CtrlGaz_General { get; set; }
        public List<C_Z_CtrlGaz_Conformites> CtrlGaz_Conformites { get; set; }

        //CONTROLE LEVAGE

        public C_Z_Ctrl_Levage_general Ctrllevage_General { get; set; }

        public List<C_Z_Ctrl_Levage_appareils> CtrlLevage_Appareils { get; set; }
        public List<C_Z_Ctrl_Levage_appareils_PTC> CtrlLevage_Appareils_PTC { get; set; }

        //RT 2012 avant travaux
        public C_Z_RT2012avTvx RT2012_AvTvx_General { get; set; }

        //RT 2012 après travaux
        public C_Z_RT2012apTvx RT2012_ApTvx_General { get; set; }
        public List<C_Z_RT2012_apres_travaux_DTG_Isolation> RT2012_ApTvx_isolant { get; set; }
        public List<C_Z_RT2012_apres_travaux_DTG_Generateur> RT2012_ApTvx_Generateur { get; set; }

        //Handicapé
        public C_Z_Handicape_General Handicap_Diag_General { get; set; }
        public List<C_Z_Handicape_Details> Handicap_Diag_Reperage { get; set; }


        //HOMEINSPECTION
        public C_Z_HomeInspection_General HomeInspection_General { get; set; }
        public List<C_Z_HomeInspection_Section> HomeInspection_Section { get; set; }
        public List<C_Z_HomeInspection_Criteres> HomeInspection_Criteres { get; set; }
        public List<C_Z_HomeInspection_Commentaires> HomeInspection_Commentaires { get; set; }
        /// <summary>
        /// The 4PT and WindMit sets each pair a list of C_Composants_Formulaire_Libre with one
        /// C_Composants_Formulaire_Libre_DATA object, and the two sets use the same types.
        /// </summary>
        public List<C_Composants_Formulaire_Libre> HomeInspection_Composants_4PT { get; set; }
        public C_Composants_Formulaire_Libre_DATA HomeInspection_Composants_DATA_4PT { get; set; }
        public List<C_Composants_Formulaire_Libre> HomeInspection_Composants_WindMit { get; set; }
        public C_Composants_Formulaire_Libre_DATA HomeInspection_Composants_DATA_WindMit { get; set; }

        /// <summary>
        /// The general, 4PT and Wind annexes are three separate lists of the same type.
        /// </summary>
        public List<C_Z_Documents_Annexes> HomeInspection_Documents_Annexe { get; set; }
        public List<C_Z_Documents_Annexes> HomeInspection_Documents_Annexe_4PT { get; set; }
        public List<C_Z_Documents_Annexes> HomeInspection_Documents_Annexe_Wind { get; set; }

        //CTRL INCENDIE
        public C_Z_Incendie_General Incendie_General { get; set; }
        public List<C_Z_Incendie_Reperage> Incendie_Reperage { get; set; }
        public List<C_Z_Incendie_Reperage_DAAF> Incendie_Reperage_DAAF { get; set; }

        //CTRL EAU

        public C_Z_PbEau_General PbEau_General { get; set; }
        public List<C_Z_PbEau_Reperage> PbEau_Reperage { get; set; }
        /// <summary>
        /// Uses the shared C_General_Plan_Images element type rather than a type specific to PbEau.
        /// </summary>
        public List<C_General_Plan_Images> PbEau_Plan_Liste_Images_Incorporees { get; set; }
        public List<C_Z_PbEau_PV> PbEau_Listes_PV { get; set; }

        //CTRL EAU PISCINE

        public C_Z_PISCINE_General PISCINE_General { get; set; }
        public List<C_Z_PISCINE_Reperage> PISCINE_Reperage { get; set; }


        /// <summary>
        /// The SRU kind has only this single object and no detail lists.
        /// </summary>
        public C_Z_SRU_General SRU_General { get; set; }
    }
}
