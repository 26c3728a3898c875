using System;
using System.IO;
using System.Windows.Forms;
using Torlavo.Fonction_Communes;
using Torlavo.Virtualisation;

namespace Torlavo.Odm
{
    /// <summary>
    /// Load and save entry points for a case file. They work on the form stored in FormulaireODM,
    /// so that field must be set before either one is called.
    /// </summary>
    static class Mdl_Chargement_Sauvegarde
    {
        /// <summary>
        /// Static, so only one mission-order form can be bound at a time. Opening a second form
        /// replaces the reference the first one relies on.
        /// </summary>
        internal static Frm_Ordre_de_Mission FormulaireODM;

        /// <summary>
        /// Starts false. It is shared by every case opened in the process, so it has to be reset
        /// when a different case file is loaded.
        /// </summary>
        internal static bool modifications_faites_sur_dossier = false;

        /// <summary>
        /// The folder of the dossier the form opens: its number under the clients' base (by default Clients
        /// beside the program), ending with its separator.
        /// </summary>
        private static string Repertoire_dossier()
        {
            C_Variables_programme programme = Mdp_Environnement_Logiciel.Ref_Variables_programme;
            if (string.IsNullOrEmpty(programme.Repertoire_base_Clients))
                programme.Repertoire_base_Clients = Path.Combine(Application.StartupPath, "Clients");
            return Path.Combine(programme.Repertoire_base_Clients, FormulaireODM.id_dossier_a_ouvrir) + Path.DirectorySeparatorChar;
        }

        /// <summary>
        /// Loads the dossier of the form (Mdl_000_Virtualiser_Dossier_Client: its record card, invoice and
        /// payment lines, and its general part with the operator) and shows it; demander_importation takes
        /// the fields of DONNEES_ADMINISTRATIVES.XML over those of the identity file.
        /// </summary>
        internal static void ODM_Charger_les_donnees(bool demander_importation)
        {
            modifications_faites_sur_dossier = false;
            Mdl_000_Virtualiser_Dossier_Client.VDossier_Administratif = new C__Dossier { Admin = new C_Donnees_Dossier { Rep_Absolu_dossier_client = Repertoire_dossier() } };
            Mdl_000_Virtualiser_Dossier_Client.Charger_VDossier_Administratif(true, demander_importation);
            Mdl_000_Virtualiser_Dossier_Client.Charger_VDossier_Client(true);
            C__Dossier dossier = Mdl_000_Virtualiser_Dossier_Client.VDossier_Administratif;
            string[] noms = C_Donnees_Dossier_Var.liste_colonnes(nameof(C_Donnees_Dossier_Var) + ".cs").Split('|');
            string[] valeurs = dossier.Admin.Champs_classe_Admin().Split('|');
            foreach (C_Liaison_Composant_Champ_dans_base liaison in FormulaireODM.Liaisons())
                liaison.Composant.Text = valeurs[Array.IndexOf(noms, liaison.Nom_Champ_Base)];
            FormulaireODM.Afficher_dossier(dossier, Mdl_000_Virtualiser_Dossier_Client.VDossier_Client.Generalbien);
        }

        /// <summary>
        /// Saves what the form shows into its dossier: the fields of its record card (sauverVarODM), its invoice
        /// and payment lines, in its folder (identity file, DONNEES_ADMINISTRATIVES.XML, base), and its operator
        /// in its general part. A dossier without folder is saved only when Crer_Automatiquement_un_repertoire
        /// allows its folder to be made; Envoyer_sur_le_cloud adds a transfer to TORLAVO Cloud.
        /// </summary>
        internal static void ODM_Sauvegarder_les_donnees(bool Crer_Automatiquement_un_repertoire, bool Envoyer_sur_le_cloud)
        {
            C__Dossier dossier = Mdl_000_Virtualiser_Dossier_Client.VDossier_Administratif;
            string repertoire = dossier.Admin.Rep_Absolu_dossier_client;
            if (!Directory.Exists(repertoire) && !Crer_Automatiquement_un_repertoire)
                return;
            FormulaireODM.tableau_titres = new System.Collections.Generic.List<string>();
            FormulaireODM.tableau_valeurs = new System.Collections.Generic.List<string>();
            string[] noms = C_Donnees_Dossier_Var.liste_colonnes(nameof(C_Donnees_Dossier_Var) + ".cs").Split('|');
            string[] valeurs = dossier.Admin.Champs_classe_Admin().Split('|');
            foreach (C_Liaison_Composant_Champ_dans_base liaison in FormulaireODM.Liaisons())
            {
                string texte = liaison.Composant.Text, titre = liaison.Nom_Champ_Base;
                sauverVarODM(ref texte, ref valeurs[Array.IndexOf(noms, titre)], ref titre);
            }
            dossier.Admin.Recuperer_Champs_vers_classe_Admin(string.Join("|", valeurs));
            C__Dossier_Client client = Mdl_000_Virtualiser_Dossier_Client.VDossier_Client;
            client.Generalbien = client.Generalbien ?? new C_General_Bien();
            FormulaireODM.Lire_dossier(dossier, client.Generalbien);
            Sauvgarder_DossierAdmin_XML(dossier);
            Mdl_000_Virtualiser_Dossier_Client.Sauvegarder_VDossier_Client_General_Bien(repertoire, Mdl_000_Virtualiser_Dossier_Client.Base_Dossier_Client);
            if (Envoyer_sur_le_cloud)
                C_Sauvegarde_Base_Centrale.Ajouter_transfert_a_prevoir_TORLAVO_Cloud(dossier.Admin.No_dossier, Mdp_Environnement_Logiciel.Ref_Variables_programme.Repertoire_base_Clients, "");
        }

        /// <summary>
        /// Overloaded for string, int and double so each class field is saved with its own type.
        /// All arguments are passed by ref, so the caller's variables may be changed.
        /// </summary>
        private static void sauverVarODM(ref string variable_formulaire, ref string variable_classe, ref string titre_dans_BDD)
        {
            // The form's value goes to the class; a change marks the dossier modified; the title and value are kept for the base.
            if ((variable_classe ?? "") != (variable_formulaire ?? ""))
                modifications_faites_sur_dossier = true;
            variable_classe = variable_formulaire;
            FormulaireODM.tableau_titres.Add(titre_dans_BDD);
            FormulaireODM.tableau_valeurs.Add(variable_formulaire);
        }

        private static void sauverVarODM(ref string variable_formulaire, ref int variable_classe, ref string titre_dans_BDD)
        {
        }

        private static void sauverVarODM(ref string variable_formulaire, ref double variable_classe, ref string titre_dans_BDD)
        {
        }

        private static void Sauvgarder_DossierAdmin_XML_BackupAdmin(C__Dossier __VDossier_Administratif)
        {
        }

        /// <summary>The admin part of the dossier in its folder: identity file, DONNEES_ADMINISTRATIVES.XML, invoice and payment lines.</summary>
        private static void Sauvgarder_DossierAdmin_XML(C__Dossier __VDossier_Administratif)
        {
            string repertoire = Path.GetDirectoryName(__VDossier_Administratif.Admin.Rep_Absolu_dossier_client);
            C_Sauvegarde_Base_Centrale.Sauvegarder_Partie_Admin_dans_Dossier_Terrain_direct(Path.GetDirectoryName(repertoire), Path.GetFileName(repertoire), Path.GetFileNameWithoutExtension(Mdl_000_Virtualiser_Dossier_Client.Base_Dossier_Client), __VDossier_Administratif, true, true);
        }
    }
}
