/*
 * Static entry points that take forms, controls, paths, passwords and option flags and are called
 * directly on the class. Every method here either has an empty body or returns a fixed value
 * (true, null or an empty Point), whatever its arguments. None of them reads or changes shared
 * state, so they can be called in any order and any number of times. The one static field is a
 * plain flag that starts as false until some caller sets it.
 */
namespace Torlavo.Fonction_LDiag
{
    public static class Mdl_LDiag_Fonction_frame_en_objet
    {
        /// <summary>
        /// Public static bool with no initializer, so it is false at type load and keeps whatever
        /// value the last writer gave it; nothing in this class reads or writes it.
        /// </summary>
        public static bool STOP_Timer_FramTerrain_PréChargerTousLesModules;


        #region translate

        /// <summary>
        /// The Form and Control overloads are picked by the static type of the caller's variable;
        /// because both take ref, the caller must pass an assignable variable of exactly that type,
        /// but neither body reassigns it.
        /// </summary>
        internal static void Traduction_Module(ref System.Windows.Forms.Form Frm)
        {
        }

        internal static void Traduction_Module(ref System.Windows.Forms.Control Frm)
        {
        }

        #endregion
        #region Statistiques

        /// <summary>
        /// Returns true on every call, so a caller that branches on the result always takes its
        /// success path.
        /// </summary>
        public static bool Frm_Gestion_Clients_Lancer_Statistiques_WEB()
        {
            return true;
        }

        #endregion

        public static void Frm_Gestion_Clients_Importer_parametres_sur_internet(bool _Automatique)
        {
        }

        public static void Frm_Gestion_Clients_FramTerrain_Gestion_affichage_Fenetres_Gestion_et_modes(object FrmParent)
        {
        }

        /// <summary>
        /// Returns null, so callers that use the string (for example by comparing or concatenating
        /// it) must allow for a null value.
        /// </summary>
        public static string Frm_Gestion_Clients_MDPBaseCentrale_Admin_uniquement_pour_la_frame_Assistance()
        {
            return null;
        }

        /// <summary>
        /// The ref parameter lets the method replace the caller's control reference, but this body
        /// leaves it as passed.
        /// </summary>
        public static void Frm_Gestion_Clients_ReconstruireLaBaseDeDonnéeCentrale(ref System.Windows.Forms.Control _Control)
        {
        }

        public static void Frm_Gestion_Clients_CreerBaseSQLiteVierge()
        {
        }

        public static void Frm_Gestion_Clients_Transformer_Base_TORLAVO_MDB_to_SQLite(Torlavo.Fonction_Communes.C_Type_Bese_a_Convertir Base_reseau, bool OpenBDDApres)
        {
        }

        public static void Frm_Gestion_Clients_AnalyserLaBaseDeDonnéeCentrale()
        {
        }

        public static void Frm_Gestion_Clients_Reconstruire_Codes_BaseDeDonnéeCentrale()
        {
        }

        public static void Frm_Gestion_Clients_Re_importer_dossiers_orphelins(ref System.Windows.Forms.Control _Control)
        {
        }

        /// <summary>
        /// Returns true for any input, including null or empty folder and password strings; none of
        /// the three arguments is read.
        /// </summary>
        public static bool Frm_Gestion_Clients_Encrypte_Decrypte_Base(string Repertoire_base_Clients_a_utiliser, string Txt_Pswd_Apres, string Txt_Pswd_Avant)
        {
            return true;
        }

        #region FramTerrain

        public static void FramTerrain_Bringtofront()
        {
        }

        public static void FramTerrain_Module_Fermmer_Message_attente()
        {
        }

        public static void FramTerrain_Module_Afficher_txtmessage_attente(string _module_a_charger)
        {
        }

        public static void FramTerrains_Actualiser(object _formilaire)
        {
        }

        public static void FramTerrains_Actualiser_Control(System.Windows.Forms.Control _control)
        {
        }

        public static void FramTerrains_SelectionnerPieceVisitee(object _formilaire)
        {
        }

        public static void FramTerrain_MiseEnFormeMenu()
        {
        }

        public static void FramTerrain_SelectionnerPiecesVisitee()
        {
        }

        public static void FramTerrain_MAJ_IndexPhoto(int _Texte_a_Mettre)
        {
        }

        public static void FramLanceurDPE_Sauvegarder_Partie_Terrain(bool uniquement_xml)
        {
        }

        /// <summary>
        /// The optional list defaults to null; since the body does not read it, null, an empty list
        /// and a list with duplicate names all behave the same.
        /// </summary>
        public static void FramTerrain_Sauvegarder_Partie_Terrain(bool uniquement_xml, System.Collections.Generic.List<string> nom_formulaires_a_sauver = null)
        {
        }

        public static void FramTerrain_Sauvegarder_module_amiante()
        {
        }

        public static void FramTerrain_Sauvegarder_module_termites()
        {
        }

        public static void FramTerrain_Sauvegarder_module_CREP()
        {
        }

        public static void FramTerrain_Charger_module_amiante()
        {
        }

        public static void FramTerrain_Charger_module_termites()
        {
        }

        public static void FramTerrain_Charger_module_CREP()
        {
        }

        public static void FramTerrain_Afficher_Frame_Numerotation()
        {
        }

        public static void FramTerrain_AfficherOptions(string _Type)
        {
        }

        public static void FramTerrain_AfficherOption_BD(string Onglet_a_ouvrir, string Critere_a_ouvrir)
        {
        }

        /// <summary>
        /// Returns true whatever the menu state, and the DPE variant below does the same, so both
        /// report the option as checked.
        /// </summary>
        public static bool FramTerrain_Menu_Clavier_Num_checked()
        {
            return true;
        }

        public static bool FramLanceurDPE_Menu_Clavier_Num_checked()
        {
            return true;
        }

        public static void FramTerrain_LoadResources_Modules_disponibles()
        {
        }

        public static void FramTerrain_PréChargerTousLesModules()
        {
        }

        public static void FramTerrain_AfficherDernier()
        {
        }

        public static void FramTerrain_Termites_Affiche_Dico()
        {
        }

        public static void FramTerrain_Ouvrir_module_plan(string Prestation, string Nom_Point_a_placer, string Type_elt_a_placer, string Clef_Point_a_placer, string localisation_ou_piece)
        {
        }

        /// <summary>
        /// The two index arguments are not range-checked here; the optional text defaults to the
        /// empty string when omitted.
        /// </summary>
        public static void FramTerrain_Ouvrir_module_XXX(int _C_Modules_disponibles_index, int _C_Modules_disponibles_Exp_index, string _Option_Overture = "")
        {
        }

        public static void Actualiser_liste_pieces_depuis_Frame_AjouterListePieces_fn(object _Frame_AjouterListePieces, string Clef_composant_a_selectionner)
        {
        }

        public static bool FramTerrain_Configuration_TORLAVO_diag_dll_Charger_Vb_Net()
        {
            return true;
        }

        public static void FramTerrain_Configuration_TORLAVO_diag_dll_Sauvgarder_Vb_Net()
        {
        }

        public static void FormulairesTerrain_Importer_dossier_manuellement(object Formulaire_ModulesPartie_terrain)
        {
        }

        /// <summary>
        /// Returns null rather than an empty string, so a caller that compares the result with a
        /// module name gets no match.
        /// </summary>
        public static string FormulairesTerrain_DernierModuleOuvert_Variante_DPE()
        {
            return null;
        }

        public static void FramTerrain_Actualiser_Modules_suite_pieces_modifiees()
        {
        }

        public static void FramTerrain_Actualiser_ModulesTermites_suite_Import_Description()
        {
        }

        public static void FramTerrain_Actualiser_ModulesCREP_suite_Import_Description()
        {
        }

        /// <summary>
        /// The countdown argument defaults to 0 when the caller omits it; the body does not use it.
        /// </summary>
        public static void FramTerrain_Close(int _FrameTerrain_FormClosing_duree_compte_a_rebour = 0)
        {
        }

        /// <summary>
        /// Each location argument defaults to the empty string, so a caller can pass only the
        /// fields it has, for example only _GPS; none of them is read here.
        /// </summary>
        public static void FramTerrain_FrameGene_UPDATE_Info_Immeuble(string _GPS = "", string _Cadastre = "", string _Parcelle = "", string _Immeuble_Adresse = "", string __Immeuble_CP = "", string _Immeuble_Ville = "")
        {
        }

        public static void FramTerrain_FrameGene_UPDATE_Liste_conclusions_manuelles()
        {
        }

        public static void FramTerrain_Importer_Partie_Admin_autre_dossier(string chemin_base_de_donnee, string base_de_donnee)
        {
        }

        public static void FramTerrain_FrameGene_Importer_dossier_manuellement()
        {
        }

        public static System.Drawing.Point FramTerrain_ObjectGLOBAL_Get_Location_Pnl_Modules()
        {
            // default(System.Drawing.Point) is the point (0, 0), so a caller placing a panel from
            // this value would put it at the top-left corner of its container.
            return default(System.Drawing.Point);
        }

        #endregion

        #region FrameDPE2020_Evaluation
        /// <summary>
        /// Takes the frame as a plain object and does not cast or inspect it, so any value,
        /// including null, is accepted.
        /// </summary>
        public static void FrameDPE2020_Evaluation_Generer_DPE_Directement(object _frameDPE2020_Evaluation)
        {
        }
        #endregion
    }
}
