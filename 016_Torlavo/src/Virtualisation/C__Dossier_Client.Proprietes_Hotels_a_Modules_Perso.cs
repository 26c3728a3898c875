/*
 * Groups the per-module data of one client file, declared as a partial class that adds module
 * properties and indexed accessors for custom modules. Each module follows the same pattern: one
 * general object plus lists of detail rows, exposed as auto-properties with no initializers, so
 * each stays null until other code assigns it. The hotel data comes in three parallel sets,
 * prefixed RL, VV and C, whose members line up one to one except for the pension surfaces.
 * Custom-module data is reached only through get/set methods taking an index into backing
 * collections declared elsewhere in the class.
 */
using System.Collections.Generic;
using Torlavo.Fonction_Communes;
using System;
using System.IO;
#pragma warning disable CS0108 // Indique que le mot clé new est requis si le membre doit masquer un membre du type de base hérité

namespace Torlavo.Virtualisation
{
    public partial class C__Dossier_Client
    {
        /// <summary>
        /// Single general record for the RL hotel set; the lists below hold its detail rows.
        /// </summary>
        public C_Z_Hotel_RL_General Hotel_RL_General { get; set; }

        /// <summary>
        /// Holds the full set of reference items for this hotel set; the two non-obtained lists
        /// further down reuse the same element type.
        /// </summary>
        public List<C_Z_Hotel_Reperage> Hotel_RL_Reperage { get; set; }

        public List<C_Z_Hotel_RL_Chambre_Liste> Hotel_RL_Chambre_Liste { get; set; }

        public List<C_Z_Hotel_RL_Chambre> Hotel_RL_Chambre { get; set; }

        public List<C_Z_Hotel_RL_Surfaces> Hotel_RL_Surfaces { get; set; }

        /// <summary>
        /// Subset of reference items whose mandatory criteria were not met; it shares the
        /// C_Z_Hotel_Reperage type with the optional-criteria list below, so only the property
        /// tells the two apart.
        /// </summary>
        public List<C_Z_Hotel_Reperage> Hotel_RL_CriteresObligatoires_NonObtenus { get; set; }

        public List<C_Z_Hotel_Reperage> Hotel_RL_CriteresCarte_NonObtenus { get; set; }

        public List<C_Z_Hotel_RL_Resultats_CriteresObligatoires> Hotel_RL_Resultats_CriteresObligatoires { get; set; }

        public List<C_Z_Hotel_RL_Resultats_CriteresCarte> Hotel_RL_Resultats_CriteresCarte { get; set; }

        /// <summary>
        /// Start of the VV hotel set, which mirrors the RL set but also carries pension surfaces.
        /// </summary>
        public C_Z_Hotel_VV_General Hotel_VV_General { get; set; }

        public List<C_Z_Hotel_Reperage> Hotel_VV_Reperage { get; set; }

        public List<C_Z_Hotel_VV_Chambre_Liste> Hotel_VV_Chambre_Liste { get; set; }

        public List<C_Z_Hotel_VV_Chambre> Hotel_VV_Chambre { get; set; }

        public List<C_Z_Hotel_VV_Surfaces> Hotel_VV_Surfaces { get; set; }

        /// <summary>
        /// Pension surfaces exist only in the VV and C sets; the RL set has no matching property.
        /// </summary>
        public List<C_Z_Hotel_VV_Surfaces_Pension> Hotel_VV_Surfaces_Pension { get; set; }

        public List<C_Z_Hotel_Reperage> Hotel_VV_CriteresObligatoires_NonObtenus { get; set; }

        public List<C_Z_Hotel_Reperage> Hotel_VV_CriteresCarte_NonObtenus { get; set; }

        public List<C_Z_Hotel_VV_Resultats_CriteresObligatoires> Hotel_VV_Resultats_CriteresObligatoires { get; set; }

        public List<C_Z_Hotel_VV_Resultats_CriteresCarte> Hotel_VV_Resultats_CriteresCarte { get; set; }

        public C_Z_Hotel_C_General Hotel_C_General { get; set; }

        public List<C_Z_Hotel_Reperage> Hotel_C_Reperage { get; set; }

        public List<C_Z_Hotel_C_Chambre_Liste> Hotel_C_Chambre_Liste { get; set; }

        public List<C_Z_Hotel_C_Chambre> Hotel_C_Chambre { get; set; }

        public List<C_Z_Hotel_C_Surfaces> Hotel_C_Surfaces { get; set; }

        public List<C_Z_Hotel_C_Surfaces_Pension> Hotel_C_Surfaces_Pension { get; set; }

        public List<C_Z_Hotel_Reperage> Hotel_C_CriteresObligatoires_NonObtenus { get; set; }

        public List<C_Z_Hotel_Reperage> Hotel_C_CriteresCarte_NonObtenus { get; set; }

        public List<C_Z_Hotel_C_Resultats_CriteresObligatoires> Hotel_C_Resultats_CriteresObligatoires { get; set; }

        public List<C_Z_Hotel_C_Resultats_CriteresCarte> Hotel_C_Resultats_CriteresCarte { get; set; }

        /// <summary>
        /// Holds the DPN data; its annexes use the same C_Z_Documents_Annexes type as the other
        /// modules' annex lists.
        /// </summary>
        public C_Z_DPN_General DPN_General { get; set; }

        public List<C_Z_Documents_Annexes> DPN_Documents_Annexe { get; set; }

        /// <summary>
        /// The Logement_Decent properties group the general record, evaluation grid, surfaces,
        /// actions, results, documents and annexes of that module.
        /// </summary>
        public C_Z_LogDec_General Logement_Decent_General { get; set; }

        public List<C_Z_LogDec_GrillEval> Logement_Decent_GriEval { get; set; }

        public List<C_Z_LogDec_SurfLog> Logement_Decent_SurfLog { get; set; }

        public List<C_Z_LogDec_Actions> Logement_Decent_Actions { get; set; }

        public List<C_Z_LogDec_Resultats> Logement_Decent_Resultats { get; set; }

        public List<C_Z_LogDec_Documents> Logement_Decent_Documents { get; set; }

        public List<C_Z_Documents_Annexes> Logement_Decent_Annexes { get; set; }

        /// <summary>
        /// The Climatisation properties hold one general record plus lists for information,
        /// building, documentation, checks, units, sizing and recommendations.
        /// </summary>
        public C_Z_Climatisation_General Climatisation_General { get; set; }

        public List<C_Z_Climatisation_Information> Climatisation_Information { get; set; }

        public List<C_Z_Climatisation_Batiment> Climatisation_Batiment { get; set; }

        public List<C_Z_Climatisation_Documentation> Climatisation_Documentation { get; set; }

        public List<C_Z_Climatisation_Verifications> Climatisation_Verifications { get; set; }

        public List<C_Z_Climatisation_Unite> Climatisation_Unite { get; set; }

        public List<C_Z_Climatisation_Dimensionnement> Climatisation_Dimensionnement { get; set; }

        public List<C_Z_Climatisation_Recommandations> Climatisation_Recommandations { get; set; }

        /// <summary>
        /// The Infiltro properties hold one general record, then envelope, appliance, test,
        /// measurement, opening and lot lists.
        /// </summary>
        public C_Z_INFILT_A_General Infiltro_General { get; set; }

        public List<C_Z_INFILT_A_ResultatsCombines> Infiltro_List_ResultatsCombines { get; set; }

        public List<C_Z_INFILT_AA_Enveloppe> Infiltro_List_Enveloppe { get; set; }

        public List<C_Z_INFILT_AC_Appareils> Infiltro_List_Appareils { get; set; }

        public List<C_Z_INFILT_AC_ControleService> Infiltro_List_ControleService { get; set; }

        public List<C_Z_INFILT_AD_ESSAIDebitNul> Infiltro_List_EssaiDebitNul { get; set; }

        public List<C_Z_INFILT_AB_PieceEnv> Infiltro_List_ListePieceEnv { get; set; }

        public List<C_Z_INFILT_AB_CommentaireEnv> Infiltro_List_ListeCommentaireEnv { get; set; }

        public List<C_Z_INFILT_AD_ESSAIMesures> Infiltro_List_EssaiMesures { get; set; }

        public List<C_Z_INFILT_AD_ESSAI> Infiltro_List_Essai { get; set; }

        public List<C_Z_INFILT_Ouvertures> Infiltro_List_Ouvertures { get; set; }

        /// <summary>
        /// Holds a single parameters object rather than a list, despite the List in its name.
        /// </summary>
        public C_Z_INFILT_PARAMETRESRETRO Infiltro_List_ParametresRetro { get; set; }

        public List<C_Z_Documents_Annexes> INFILT_Documents_Annexe { get; set; }

        public List<C_Z_INFILT_Lots> Infiltro_List_Lots { get; set; }

        /// <summary>
        /// General record of the client's internal development module; the field definitions sit in
        /// the list below.
        /// </summary>
        public C_Z_DevInterneClient_General DevInterneClient_General { get; set; }

        public List<C_Z_DevInterneClient> DevInterneClient_Liste_Champs { get; set; }

        /// <summary>
        /// Returns the element at index from the backing collection with no bounds or null check,
        /// so behavior on a bad index is that collection's own.
        /// </summary>
        public C_Composants_Formulaire_Libre_DATA get_DevModulesPerso_Composants_DATA_Module_Perso(int index)
        {
            return _DevModulesPerso_Composants_DATA_Module_Perso[index];
        }

        /// <summary>
        /// Replaces the form data stored at index; it does not grow the collection or check the
        /// index.
        /// </summary>
        public void set_DevModulesPerso_Composants_DATA_Module_Perso(int index, C_Composants_Formulaire_Libre_DATA value)
        {
            _DevModulesPerso_Composants_DATA_Module_Perso[index] = value;
        }

        /// <summary>
        /// Returns the annex list for the custom module at index, the same list object the
        /// collection holds, so changes to it show up there.
        /// </summary>
        public List<C_Z_Documents_Annexes> get_DevModulesPerso_Documents_Annexe_Module_Perso(int index)
        {
            return _DevModulesPerso_Documents_Annexe_Module_Perso[index];
        }

        /// <summary>
        /// Stores the given annex list at index; a null value is stored as is.
        /// </summary>
        public void set_DevModulesPerso_Documents_Annexe_Module_Perso(int index, List<C_Z_Documents_Annexes> value)
        {
            _DevModulesPerso_Documents_Annexe_Module_Perso[index] = value;
        }
    }
}
