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
        /// Replaced by a new object when Charger_VDossier_Client is called with
        /// Forcer_Reinitialisation. Callers holding the old reference then keep the old dossier,
        /// while the delegate set below reads the field afresh.
        /// </summary>
        public static C__Dossier_Client VDossier_Client = new C__Dossier_Client();

        /// <summary>
        /// Admin is created here so that Charger_VDossier_Client can read Rep_Absolu_dossier_client
        /// even before any administrative load has run.
        /// </summary>
        public static C__Dossier VDossier_Administratif = new C__Dossier { Admin = new C_Donnees_Dossier() };

        static Mdl_000_Virtualiser_Dossier_Client()
        {
            // A lambda, not a stored object: each call returns the field's current value, so a
            // reset dossier is seen without registering again.
            C_Base_Dossier.Dossier_client_courant = () => VDossier_Client;
        }

        /// <summary>The base of the current dossier: its general base, in its folder.</summary>
        public static string Base_Dossier_Client => Torlavo.Fonction_Communes.C_Bases_de_Donnees.Nom_Base_General;
        /// <summary>
        /// Loads the admin part of the current dossier (the folder of VDossier_Administratif.Admin) from its
        /// identity file, then, with Autoriser_MAJ_XML, the fields DONNEES_ADMINISTRATIVES.XML holds over
        /// them, then its invoice and payment lines. Forcer_Reinitialisation starts from an empty card.
        /// </summary>
        public static void Charger_VDossier_Administratif(bool Forcer_Reinitialisation = false, bool Autoriser_MAJ_XML = false)
        {
            // Creates a card when Admin is null, so the steps below always have an object to fill.
            C_Donnees_Dossier admin = VDossier_Administratif.Admin ?? new C_Donnees_Dossier();
            if (Forcer_Reinitialisation)
                admin = new C_Donnees_Dossier { Rep_Absolu_dossier_client = admin.Rep_Absolu_dossier_client };
            // Written back before loading, so VDossier_Administratif.Admin and admin are the same
            // object that the steps below fill.
            VDossier_Administratif.Admin = admin;
            // Fills the card from its identity file, keyed by its own No_dossier.
            admin.ChargerDossierNo_FROM_XML(admin.No_dossier);
            if (Autoriser_MAJ_XML)
            {
                // Snapshot of the card's fields as one '|'-separated string, taken after the
                // identity load so it holds those values.
                string champs = admin.Champs_classe_Admin();
                // A separate card, so reading the XML cannot overwrite admin before the merge
                // decides which fields win.
                var xml = new C_Donnees_Dossier { Rep_Absolu_dossier_client = admin.Rep_Absolu_dossier_client };
                xml.Chargement_Donnee_Admin(admin.Rep_Absolu_dossier_client + "DONNEES_ADMINISTRATIVES.XML");
                // The merge is by position, so Champs_classe_Admin and Champs_classe_XML must list
                // the same fields in the same order.
                string[] general = champs.Split('|'), depuis_xml = xml.Champs_classe_XML().Split('|');
                // Stops at the shorter list. Example: general "A|B|C" with XML "X||Z" gives
                // "X|B|Z". With XML "X" only, it gives "X|B|C", so extra general fields are kept.
                for (int i = 0; i < general.Length && i < depuis_xml.Length; i++)
                    if (depuis_xml[i] != "") general[i] = depuis_xml[i];
                // Writes the merged fields back into the same admin object that
                // VDossier_Administratif holds.
                admin.Recuperer_Champs_vers_classe_Admin(string.Join("|", general));
            }
            // Runs after the merge, so invoice lines are loaded against the updated card;
            // Autoriser_MAJ_XML is passed on unchanged.
            VDossier_Administratif.ChargerLigneFacture("", "", Autoriser_MAJ_XML, admin);
            // Payment lines come from the same folder as the card, and are loaded last.
            VDossier_Administratif.ChargerLignePaiement_via_SAV_Terrain(admin.Rep_Absolu_dossier_client);
        }

        public static void Charger_VDossier_Version_logiciel(string chemin_base_de_donnee, string base_de_donnee)
        {
            // Reads only the software-version part, from the folder and base the caller gives, not
            // from the admin card's folder.
            C_Base_Dossier.Charger(VDossier_Client, chemin_base_de_donnee, base_de_donnee, nameof(C__Dossier_Client.Version_Logiciel));
        }
        public static void Sauvegarder_VDossier_Client_Version_logiciel(string chemin_base_de_donnee, string base_de_donnee)
        {
            // Writes only the software-version part, so the other parts in that base are left as
            // they are.
            C_Base_Dossier.Sauvegarder(VDossier_Client, chemin_base_de_donnee, base_de_donnee, nameof(C__Dossier_Client.Version_Logiciel));
        }

        /// <summary>
        /// Loads every part of the current dossier (its diagnostics included) from its base, in the folder of
        /// VDossier_Administratif.Admin; Forcer_Reinitialisation starts from an empty dossier.
        /// </summary>
        public static void Charger_VDossier_Client(bool Forcer_Reinitialisation = false)
        {
            if (Forcer_Reinitialisation)
                VDossier_Client = new C__Dossier_Client();
            // Loads the list of parts C_Base_Dossier.Parties returns for the type; the base name
            // is always Base_Dossier_Client.
            C_Base_Dossier.Charger(VDossier_Client, VDossier_Administratif.Admin.Rep_Absolu_dossier_client, Base_Dossier_Client, C_Base_Dossier.Parties(typeof(C__Dossier_Client)));
        }

        #region ' CHARGEMENT DES SOUS VARIABLES --------------------------------------------
        public static void Charger__VDossier_Client_ModulesGeneraux(string chemin_base_de_donnee, string base_de_donnee)
        {
            // Loads eleven named parts into VDossier_Client from the caller's folder and base.
            // Each nameof gives the property's name as text, so renaming a property in
            // C__Dossier_Client changes the part name passed here.
            C_Base_Dossier.Charger(VDossier_Client, chemin_base_de_donnee, base_de_donnee, nameof(C__Dossier_Client.Version_Logiciel), nameof(C__Dossier_Client.Generalbien),
                nameof(C__Dossier_Client.General_Liste_Pieces), nameof(C__Dossier_Client.General_Liste_Operateurs), nameof(C__Dossier_Client.Conclusions_Principales),
                nameof(C__Dossier_Client.Conclusions_Rapports), nameof(C__Dossier_Client.Conclusions_Automatiques_Manuelles), nameof(C__Dossier_Client.Conclusions_ModuleFilRouge),
                nameof(C__Dossier_Client.Photos_Proprietes_numerotation), nameof(C__Dossier_Client.Plan_Proprietes_numerotation), nameof(C__Dossier_Client.General_Revision));
        }
        public static void Charger_VDossier_Client_General_Bien_Premier_Lancement()
        {


        }
        public static void GestionOperateurManquant()
        {




        }
        public static void Charger_VDossier_Client_General_Bien(string chemin_base_de_donnee, string base_de_donnee)
        {
            // Replaces or fills only Generalbien in VDossier_Client; the other parts are left as
            // they are.
            C_Base_Dossier.Charger(VDossier_Client, chemin_base_de_donnee, base_de_donnee, nameof(C__Dossier_Client.Generalbien));
        }
        /// <summary>
        /// Loads the property's general part from the base given into the caller's object (a new one when
        /// the base holds it), not into VDossier_Client.
        /// </summary>
        public static void Charger_VDossier_Client_General_Bien_tr(ref C_General_Bien _Generalbien, string chemin_base_de_donnee, string base_de_donnee)
        {
            // A throwaway dossier wraps the caller's object, so Charger fills it without touching
            // VDossier_Client.
            var dossier = new C__Dossier_Client { Generalbien = _Generalbien };
            C_Base_Dossier.Charger(dossier, chemin_base_de_donnee, base_de_donnee, nameof(C__Dossier_Client.Generalbien));
            // Hands back whatever Charger left in Generalbien, which may be a different object
            // from the one passed in.
            _Generalbien = dossier.Generalbien;
        }






        public static string Remplacer_a_la_position_Substring(string champ, string nouvelle_valeur, int position_base0, int longeur, string Caractere_defaut = " ")
        {
            return null;
        }
        public static void Sauvegarder_VDossier_Client_General_Bien(string chemin_base_de_donnee, string base_de_donnee)
        {
            C_Base_Dossier.Sauvegarder(VDossier_Client, chemin_base_de_donnee, base_de_donnee, nameof(C__Dossier_Client.Generalbien));
        }

        /// <summary>Whether the dossier's base exists in the folder given.</summary>
        public static bool Tester_Base_de_donnes_Dossier_Terrain_Valide(string _Repertoire_base, string base_de_donnee)
        {
            // File.Exists returns false, and does not throw, for a missing file or a path it
            // cannot use, so a bad folder reads as an invalid base.
            return System.IO.File.Exists(C_Base_Dossier.Fichier_base(_Repertoire_base, base_de_donnee));
        }

        public static void Charger_VDossier_Client_Conclusions_Principales(string chemin_base_de_donnee, string base_de_donnee)
        {
            // Load and save pairs from here on follow one pattern: the same nameof part name in
            // both, and the caller's folder and base.
            C_Base_Dossier.Charger(VDossier_Client, chemin_base_de_donnee, base_de_donnee, nameof(C__Dossier_Client.Conclusions_Principales));
        }
        public static void Charger_VDossier_Client_Conclusions_Rapports(string chemin_base_de_donnee, string base_de_donnee)
        {
            C_Base_Dossier.Charger(VDossier_Client, chemin_base_de_donnee, base_de_donnee, nameof(C__Dossier_Client.Conclusions_Rapports));
        }
        public static void Sauvegarder_VDossier_Client_Conclusions_Principales(string chemin_base_de_donnee, string base_de_donnee)
        {
            C_Base_Dossier.Sauvegarder(VDossier_Client, chemin_base_de_donnee, base_de_donnee, nameof(C__Dossier_Client.Conclusions_Principales));
        }
        public static void Sauvegarder_VDossier_Client_Conclusions_Rapports(string chemin_base_de_donnee, string base_de_donnee)
        {
            C_Base_Dossier.Sauvegarder(VDossier_Client, chemin_base_de_donnee, base_de_donnee, nameof(C__Dossier_Client.Conclusions_Rapports));
        }
        public static void Sauvegarder_VDossier_Client_Conclusions_Principales_Creation_Conclusion_Principale()
        {


        }
        public static void Charger_VDossier_Client_Numerotation_Photo(string chemin_base_de_donnee, string base_de_donnee)
        {
            C_Base_Dossier.Charger(VDossier_Client, chemin_base_de_donnee, base_de_donnee, nameof(C__Dossier_Client.Photos_Proprietes_numerotation));
        }

        public static void Sauvegarder_VDossier_Client_Numerotation_Photo(string chemin_base_de_donnee, string base_de_donnee)
        {
            C_Base_Dossier.Sauvegarder(VDossier_Client, chemin_base_de_donnee, base_de_donnee, nameof(C__Dossier_Client.Photos_Proprietes_numerotation));
        }



        public static void Charger_VDossier_Client_Numerotation_Plan(string chemin_base_de_donnee, string base_de_donnee)
        {
            C_Base_Dossier.Charger(VDossier_Client, chemin_base_de_donnee, base_de_donnee, nameof(C__Dossier_Client.Plan_Proprietes_numerotation));
        }
        public static void Sauvegarder_VDossier_Client_Numerotation_Plan(string chemin_base_de_donnee, string base_de_donnee)
        {
            C_Base_Dossier.Sauvegarder(VDossier_Client, chemin_base_de_donnee, base_de_donnee, nameof(C__Dossier_Client.Plan_Proprietes_numerotation));
        }



        public static void Charger_VDossier_Client_Liste_Operateurs(string chemin_base_de_donnee, string base_de_donnee)
        {
            C_Base_Dossier.Charger(VDossier_Client, chemin_base_de_donnee, base_de_donnee, nameof(C__Dossier_Client.General_Liste_Operateurs));
        }
        public static void Sauvegarder_VDossier_Client_Liste_Operateurs(string chemin_base_de_donnee, string base_de_donnee)
        {
            C_Base_Dossier.Sauvegarder(VDossier_Client, chemin_base_de_donnee, base_de_donnee, nameof(C__Dossier_Client.General_Liste_Operateurs));
        }
        public static void Charger_VDossier_Client_General_Pieces_Visites_Et_Non_Visites(string chemin_base_de_donnee, string base_de_donnee)
        {
            C_Base_Dossier.Charger(VDossier_Client, chemin_base_de_donnee, base_de_donnee, nameof(C__Dossier_Client.General_Liste_Pieces));
        }

        public static void Sauvegarder_VDossier_Client_General_Pieces_Visites(string chemin_base_de_donnee, string base_de_donnee)
        {
            C_Base_Dossier.Sauvegarder(VDossier_Client, chemin_base_de_donnee, base_de_donnee, nameof(C__Dossier_Client.General_Liste_Pieces));
        }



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
        /// Holds one room rename: the name before (pieces) and the name after (pieces_apres), as
        /// passed in a list to RenommerPieces_liste_visitees.
        /// </summary>
        public class C_RenommerPieces_liste_visitees_Champs
        {
            public string pieces;
            public string pieces_apres;
            /// <summary>
            /// Stores both names as given, with no check for null, empty or equal values.
            /// </summary>
            public C_RenommerPieces_liste_visitees_Champs(string _pieces, string _pieces_apres)
            {
                pieces = _pieces;
                pieces_apres = _pieces_apres;
            }
        }

        public static bool Pieces_liste_visitees_Ajouter(C_General_Pieces_Toutes _piece_visitee)
        {

            return true;
        }



        public static void Charger_VDossier_Client_General_Bien_conclusions(string chemin_base_de_donnee, string base_de_donnee)
        {
            // The method name says General_Bien_conclusions, but the part loaded is
            // Conclusions_Automatiques_Manuelles, the same part its Sauvegarder counterpart
            // writes.
            C_Base_Dossier.Charger(VDossier_Client, chemin_base_de_donnee, base_de_donnee, nameof(C__Dossier_Client.Conclusions_Automatiques_Manuelles));
        }

        public static void Charger_VDossier_Client_Conclusions_ModuleFilRouge(string chemin_base_de_donnee, string base_de_donnee)
        {
            C_Base_Dossier.Charger(VDossier_Client, chemin_base_de_donnee, base_de_donnee, nameof(C__Dossier_Client.Conclusions_ModuleFilRouge));
        }

        public static C_General_Bien_conclusions Chercher_C_General_Bien_conclusions(int _indx_C_Conclusions_Index)
        {

            return null;

        }

        public static void Sauvegarder_VDossier_Client_General_Bien_conclusions(string chemin_base_de_donnee, string base_de_donnee)
        {
            // Writes Conclusions_Automatiques_Manuelles, matching
            // Charger_VDossier_Client_General_Bien_conclusions.
            C_Base_Dossier.Sauvegarder(VDossier_Client, chemin_base_de_donnee, base_de_donnee, nameof(C__Dossier_Client.Conclusions_Automatiques_Manuelles));
        }
        public static void Sauvegarder_VDossier_Client_Conclusions_ModuleFilRouge(string chemin_base_de_donnee, string base_de_donnee)
        {
            // Writes the ModuleFilRouge conclusions, matching the part loaded by
            // Charger_VDossier_Client_Conclusions_ModuleFilRouge.
            C_Base_Dossier.Sauvegarder(VDossier_Client, chemin_base_de_donnee, base_de_donnee, nameof(C__Dossier_Client.Conclusions_ModuleFilRouge));
        }
        public static void Charger_VDossier_Client_General_Revision(string chemin_base_de_donnee, string base_de_donnee)
        {
            // Loads the revision part alone, into VDossier_Client.
            C_Base_Dossier.Charger(VDossier_Client, chemin_base_de_donnee, base_de_donnee, nameof(C__Dossier_Client.General_Revision));
        }
        public static void Sauvegarder_VDossier_Client_General_Revision(string chemin_base_de_donnee, string base_de_donnee)
        {
            // Writes the revision part alone; the other parts in that base are left as they are.
            C_Base_Dossier.Sauvegarder(VDossier_Client, chemin_base_de_donnee, base_de_donnee, nameof(C__Dossier_Client.General_Revision));
        }









        #endregion ' FIN CHARGEMENT DES SOUS VARIABLES --------------------------------------------
    }
}
