/*
 * Collects field titles and values for saving, and writes a dossier's administrative data into its
 * folder. The Ajouter_champ_pour_sauver overloads append one title and one text value to two
 * static lists that stay index-aligned. Those lists are shared by every user of the class.
 * Sauvegarder_Partie_Admin_dans_Dossier_Terrain_direct creates or reuses the dossier folder and
 * writes its identity file, its administrative XML and, on request, its invoice and payment lines.
 * Creation_base_Centrale_TORLAVO_Cloud records the directories it has seen, so a repeat call for
 * the same directory returns early unless a global flag forces it through.
 */
using Torlavo.Virtualisation.Fonction;
using Serilog;
using System.Collections.Generic;
using Torlavo.Donnees.Sauvegarde.Partielle;
using Torlavo.Interface.Mobile.Modules;
using Torlavo.Virtualisation.Dossier_IO;
using Microsoft.VisualBasic.CompilerServices;

namespace Torlavo.Virtualisation;

public class C_Sauvegarde_Base_Centrale
{
    /// <summary>
    /// Parallel to tableau_valeurs: entry i here is the title of entry i there.
    /// </summary>
    public static List<string> tableau_titres = new List<string>();

	public static List<string> tableau_valeurs = new List<string>();

    /// <summary>
    /// Directories already passed to Creation_base_Centrale_TORLAVO_Cloud. Operators.CompareString
    /// with TextCompare false is case-sensitive, so C:\Base and c:\base are recorded separately.
    /// </summary>
    private static List<string> liste_des_bases_testees = new List<string>();

	private static List<string> liste_Verifier_Integriter_Champs_Base_Centrale = new List<string>();

	public static void Verifier_Integriter_Champset_tables_Base_Centrale(bool _forcer_verif, string _Repertoire_base_centrale)
	{
    }

	private static void Verifier_Integriter_Tables_Base_Centrale(string _Repertoire_base_centrale)
	{
	}

	public static void Creation_base_Centrale_TORLAVO_Cloud(string _repertoire_base_de_donnee, string _base_locale)
	{
        // When the force flag is set, the list is neither checked nor extended, so every call goes
        // through.
        if (!C__Global_Var.Forcer_creation_base_centralisee_TorlavoCloud)
        {
            if (liste_des_bases_testees.Exists((string p) => Operators.CompareString(p, _repertoire_base_de_donnee, TextCompare: false) == 0))
            {
                return;
            }
            liste_des_bases_testees.Add(_repertoire_base_de_donnee);
        }
	}

	public static long SauvDonneeClient_Base_principale_Etat_Dossier_tr(string _Etat_Dossier, string _Repertoire_base_centrale, C__Dossier_Client _VDossier_Client, int _id_Dossier_Client)
	{
        C_EvenementLog.EcrireDansFichierLogSQL_atelier_service("func",
            module: "Sauvegarde_base_centrale",
            evenement: "Appel fonction C_Sauvegarde_Base_Centrale.SauvDonneeClient_Base_principale_Etat_Dossier_tr 1"
        );

        return 0L;
    }

    public static void EnregistrerDateEtatStatut(string repertoireBaseCentrale, int idDossier)
    {
    }

    public static string LireDateEtatStatut(string repertoireBaseCentrale, int idDossier)
    {
        return null;
    }

    public static long SauvDonneeClient_Base_principale_tr(string _Repertoire_base_centrale, C__Dossier_Client _VDossier_Client, int _id_Dossier_Client)
	{
        C_EvenementLog.EcrireDansFichierLogSQL_atelier_service("func",
            module: "Sauvegarde_base_centrale",
            evenement: "Appel fonction C_Sauvegarde_Base_Centrale.SauvDonneeClient_Base_principale_tr 1"
        );

        return 0L;
    }

    public static void SauvDonneeClient_Base_principale__DPEADEME_tr(string _Repertoire_base_centrale, string _Numero_ADEME, int _id_Dossier_Client)
    {
    }

    /// <summary>
    /// Every overload adds the title and then Variable_class as text, which keeps the two lists the
    /// same length. An int is converted first, e.g. a ref int holding 42 is stored as "42".
    /// </summary>
    public static void Ajouter_champ_pour_sauver(string variable, string titre_variable, ref string Variable_class)
	{
		tableau_titres.Add(titre_variable);
		tableau_valeurs.Add(Variable_class);
	}

	public static void Ajouter_champ_pour_sauver(string variable, string titre_variable, ref int Variable_class)
	{
		tableau_titres.Add(titre_variable);
		tableau_valeurs.Add(Conversions.ToString(Variable_class));
	}

	public static void Ajouter_champ_pour_sauver(double variable, string titre_variable, ref string Variable_class)
	{
		tableau_titres.Add(titre_variable);
		tableau_valeurs.Add(Conversions.ToString(Variable_class));
	}

	public static void Ajouter_champ_pour_sauver(double variable, string titre_variable, ref int Variable_class)
	{
		tableau_titres.Add(titre_variable);
		tableau_valeurs.Add(Conversions.ToString(Variable_class));
	}

	public static C_Donnees_Dossier Sauvegarder_Partie_Admin_dans_Dossier_Terrain(string _Repertoire_racine, int _Dossier_Client_Id, bool Lignes_factures_paiement_egalement, bool Forcer_creation_dossier, bool Autoriser_MAJ_XML)
	{
        Log.Information("Sauvegarder_Partie_Admin_dans_Dossier_Terrain :" + "\r" + "    _Repertoire_racine = " + _Repertoire_racine + "\r" + "    _Dossier_Client_Id = " + _Dossier_Client_Id + "\r" + "    Lignes_factures_paiement_egalement = " + Lignes_factures_paiement_egalement + "\r" + "    Forcer_creation_dossier = " + Forcer_creation_dossier + "\r" + "    Autoriser_MAJ_XML = " + Autoriser_MAJ_XML);
        return null;
    }

    public static void Sauvegarder_Partie_Admin_dans_Dossier_Terrain_direct(string _Repertoire_racine, string Dossier_Client_Sous_Repertoire, string Dossier_Client_Nom_du_Fichier_sans_extension, C__Dossier _VDossier_Administratif, bool Lignes_factures_paiement_egalement, bool Forcer_creation_dossier)
	{
        // The dossier's folder, created only when asked; its identity file and DONNEES_ADMINISTRATIVES.XML, then,
        // when asked, its invoice and payment lines in its base.
        string repertoire = System.IO.Path.Combine(_Repertoire_racine, Dossier_Client_Sous_Repertoire) + System.IO.Path.DirectorySeparatorChar;
        // A missing folder is created only when Forcer_creation_dossier is set; otherwise nothing
        // is written. The separator appended above lets file names be joined by plain
        // concatenation, as in the XML save below.
        if (!System.IO.Directory.Exists(repertoire) && !Forcer_creation_dossier)
            return;
        // CreateDirectory leaves an existing folder as it is, so this one call covers both the
        // new-folder and existing-folder cases.
        System.IO.Directory.CreateDirectory(repertoire);
        new C_BDD_toXML { Dossier = _VDossier_Administratif.Admin }.Saveto_txt_Ident_dossier(repertoire);
        _VDossier_Administratif.Admin.Sauvegarde_Donnee_Admin(repertoire + "DONNEES_ADMINISTRATIVES.XML");
        // Only the two list properties named here are passed. The base file is named from
        // Dossier_Client_Nom_du_Fichier_sans_extension plus ".db".
        if (Lignes_factures_paiement_egalement)
            C_Base_Dossier.Sauvegarder(_VDossier_Administratif, repertoire, Dossier_Client_Nom_du_Fichier_sans_extension + ".db", nameof(C__Dossier.LignesFacture), nameof(C__Dossier.LignesPaiement));
    }

	public static bool Ajouter_transfert_a_prevoir_TORLAVO_Cloud(int _id_dossier_a_sauver, string _rep_base_centrale_pour_check, string _Etat_Dossier_a_modifier)
	{
		Log.Information("Ajouter_transfert_a_prevoir_TORLAVO_Cloud :" + "\r" + "    _id_dossier_a_sauver = " + _id_dossier_a_sauver + "\r" + "    _rep_base_centrale_pour_check = " + _rep_base_centrale_pour_check + "\r" + "    _Etat_Dossier_a_modifier = " + _Etat_Dossier_a_modifier);
		return true;
	}
}
