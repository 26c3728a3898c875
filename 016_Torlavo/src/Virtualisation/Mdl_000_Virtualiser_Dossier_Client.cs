using Torlavo.Classes.classe;
using Torlavo.ModuleCommun.Business.Cacheuse;
using Torlavo.ModuleCommun.DataModel.Rapport;
using Torlavo.ModuleCommun.DAO_Entrees;
using Torlavo.ModuleCommun.Data.Xml;
using Torlavo.ModuleCommun.VariablesGlobales;
using Torlavo.ModuleCommun.XML;
using System.Collections.Generic;



namespace Torlavo.Virtualisation
{
    // VIRTUALISER CHAMP 
    public static class Mdl_000_Virtualiser_Dossier_Client
    {

        /// <summary>
        /// Process-wide client folder created once at type initialisation; every caller shares this
        /// instance, so changes made through one caller are seen by all.
        /// </summary>
        public static C__Dossier_Client VDossier_Client = new C__Dossier_Client();

        /// <summary>
        /// Shared administrative folder, also created eagerly and never null unless reassigned.
        /// </summary>
        public static C__Dossier VDossier_Administratif = new C__Dossier();
        /// <summary>
        /// Empty body: neither flag has any effect, and the shared folder keeps whatever state it
        /// already had.
        /// </summary>
        public static void Charger_VDossier_Administratif(bool Forcer_Reinitialisation = false, bool Autoriser_MAJ_XML = false)
        {




        }

        public static void Charger_VDossier_Version_logiciel(string chemin_base_de_donnee, string base_de_donnee)
        {




        }
        public static void Sauvegarder_VDossier_Client_Version_logiciel(string chemin_base_de_donnee, string base_de_donnee)
        {



        }

        /// <summary>
        /// Forcer_Reinitialisation is ignored; VDossier_Client is not reset by this call.
        /// </summary>
        public static void Charger_VDossier_Client(bool Forcer_Reinitialisation = false)
        {


        }

        #region ' CHARGEMENT DES SOUS VARIABLES --------------------------------------------
        public static void Charger__VDossier_Client_ModulesGeneraux(string chemin_base_de_donnee, string base_de_donnee)
        {


        }
        public static void Charger_VDossier_Client_General_Bien_Premier_Lancement()
        {


        }
        public static void GestionOperateurManquant()
        {




        }
        public static void Charger_VDossier_Client_General_Bien(string chemin_base_de_donnee, string base_de_donnee)
        {

        }
        /// <summary>
        /// Taking the object by ref would let a body replace the caller's instance, but with the
        /// empty body the caller's reference stays as passed.
        /// </summary>
        public static void Charger_VDossier_Client_General_Bien_tr(ref C_General_Bien _Generalbien, string chemin_base_de_donnee, string base_de_donnee)
        {


        }






        /// <summary>
        /// Always returns null whatever the inputs, so callers that concatenate or measure the
        /// result must handle null; the default fill character and position are unused.
        /// </summary>
        public static string Remplacer_a_la_position_Substring(string champ, string nouvelle_valeur, int position_base0, int longeur, string Caractere_defaut = " ")
        {
            return null;
        }
        public static void Sauvegarder_VDossier_Client_General_Bien(string chemin_base_de_donnee, string base_de_donnee)
        {
        }

        /// <summary>
        /// Reports any directory and database name as valid, including null or empty ones, so
        /// callers never take their invalid-database path.
        /// </summary>
        public static bool Tester_Base_de_donnes_Dossier_Terrain_Valide(string _Repertoire_base, string base_de_donnee)
        {


            return true;
        }

        public static void Charger_VDossier_Client_Conclusions_Principales(string chemin_base_de_donnee, string base_de_donnee)
        {



        }
        public static void Charger_VDossier_Client_Conclusions_Rapports(string chemin_base_de_donnee, string base_de_donnee)
        {


        }
        public static void Sauvegarder_VDossier_Client_Conclusions_Principales(string chemin_base_de_donnee, string base_de_donnee)
        {


        }
        public static void Sauvegarder_VDossier_Client_Conclusions_Rapports(string chemin_base_de_donnee, string base_de_donnee)
        {


        }
        public static void Sauvegarder_VDossier_Client_Conclusions_Principales_Creation_Conclusion_Principale()
        {


        }
        public static void Charger_VDossier_Client_Numerotation_Photo(string chemin_base_de_donnee, string base_de_donnee)
        {


        }

        public static void Sauvegarder_VDossier_Client_Numerotation_Photo(string chemin_base_de_donnee, string base_de_donnee)
        {





        }



        public static void Charger_VDossier_Client_Numerotation_Plan(string chemin_base_de_donnee, string base_de_donnee)
        {





        }
        public static void Sauvegarder_VDossier_Client_Numerotation_Plan(string chemin_base_de_donnee, string base_de_donnee)
        {



        }



        public static void Charger_VDossier_Client_Liste_Operateurs(string chemin_base_de_donnee, string base_de_donnee)
        {



        }
        public static void Sauvegarder_VDossier_Client_Liste_Operateurs(string chemin_base_de_donnee, string base_de_donnee)
        {


        }
        public static void Charger_VDossier_Client_General_Pieces_Visites_Et_Non_Visites(string chemin_base_de_donnee, string base_de_donnee)
        {


        }

        public static void Sauvegarder_VDossier_Client_General_Pieces_Visites(string chemin_base_de_donnee, string base_de_donnee)
        {





        }



        /// <summary>
        /// Takes a single string while the cascade variant takes a list; both bodies are empty, so
        /// no room is removed.
        /// </summary>
        public static void SupprimerPieces_liste_NON_visitees(string __pieces)
        {




        }
        public static void SupprimerPieces_liste_visitees_en_cascade(List<string> __pieces)
        {

        }
        public static void RenommerPieces_liste_visitees(List<C_RenommerPieces_liste_visitees_Champs> _C_RenommerPieces_liste_visitees_Champs)
        {



        }

        /// <summary>
        /// Pairs a room name before and after renaming; both fields are public and mutable, and
        /// null values are accepted unchanged.
        /// </summary>
        public class C_RenommerPieces_liste_visitees_Champs
        {
            public string pieces;
            public string pieces_apres;
            public C_RenommerPieces_liste_visitees_Champs(string _pieces, string _pieces_apres)
            {
                pieces = _pieces;
                pieces_apres = _pieces_apres;
            }
        }

        /// <summary>
        /// Always reports success and adds nothing, so a caller checking for duplicates through
        /// this result always sees the add as accepted.
        /// </summary>
        public static bool Pieces_liste_visitees_Ajouter(C_General_Pieces_Toutes _piece_visitee)
        {

            return true;
        }



        public static void Charger_VDossier_Client_General_Bien_conclusions(string chemin_base_de_donnee, string base_de_donnee)
        {






        }

        public static void Charger_VDossier_Client_Conclusions_ModuleFilRouge(string chemin_base_de_donnee, string base_de_donnee)
        {





        }

        /// <summary>
        /// Returns null for every index; callers must null-check before reading conclusions.
        /// </summary>
        public static C_General_Bien_conclusions Chercher_C_General_Bien_conclusions(int _indx_C_Conclusions_Index)
        {

            return null;

        }

        public static void Sauvegarder_VDossier_Client_General_Bien_conclusions(string chemin_base_de_donnee, string base_de_donnee)
        {



        }
        public static void Sauvegarder_VDossier_Client_Conclusions_ModuleFilRouge(string chemin_base_de_donnee, string base_de_donnee)
        {




        }
        public static void Charger_VDossier_Client_General_Revision(string chemin_base_de_donnee, string base_de_donnee)
        {




        }
        public static void Sauvegarder_VDossier_Client_General_Revision(string chemin_base_de_donnee, string base_de_donnee)
        {



        }









        #endregion ' FIN CHARGEMENT DES SOUS VARIABLES --------------------------------------------
    }
}
