using System;
using System.IO;
using System.Linq;
using System.Text;
using Serilog;

namespace Torlavo.Virtualisation
{
    /// <summary>
    /// Used by C_Donnees_Dossier: the dossier's identity
    /// file, RECUP_INFO_ORIGINE\Ident_Dossier.txt in its folder, lines of fields separated by '|', each
    /// field at the place where C_Donnees_Dossier.ChargerDossierNo_FROM_XML reads it (line 21 the
    /// dossier, 0 the property, 17 the owner, 24 and 25 the joint contacts), in UTF-16 as that caller
    /// rewrites it.
    /// </summary>
    public class C_BDD_toXML
    {
        public const string Fichier_Ident = @"RECUP_INFO_ORIGINE\Ident_Dossier.txt";

        /// <summary>The dossier whose card Saveto_txt_Ident_dossier writes (none: every field empty).</summary>
        public C_Donnees_Dossier_Var Dossier;

        public string[] lire_ligne_de_txt_Ident_xml(string fichier)
        {
            return File.ReadAllLines(fichier);
        }

        /// <summary>The identity file of the folder given (its RECUP_INFO_ORIGINE folder); throws when it cannot be read.</summary>
        public Champs_dossier_ToutesLesClasses ReadFrom_txt_Ident_dossier(string repertoire_recup_info)
        {
            string[] lignes = lire_ligne_de_txt_Ident_xml(repertoire_recup_info + "Ident_Dossier.txt");
            var champs = new Champs_dossier_ToutesLesClasses();
            champs._Donnees_generales.No_dossier = int.Parse(lignes[21].Split('|')[0]);
            return champs;
        }

        /// <summary>Writes the identity file of the dossier folder given from Dossier's card.</summary>
        public void Saveto_txt_Ident_dossier(string Rep_Absolu_dossier_client)
        {
            C_Donnees_Dossier_Var f = Dossier?.Fiche_Bien ?? new C_Donnees_Dossier_Var();
            var lignes = Enumerable.Repeat("", 26).ToArray();
            lignes[0] = Ligne(22, (1, f.Designation_bien_Type1), (2, f.Designation_bien_Type2), (3, f.Designation_bien_Batiment), (4, f.Designation_bien_Niveau),
                (5, f.Designation_bien_Escalier), (6, f.Designation_bien_Local), (7, f.Designation_bien_Adresse), (8, f.Designation_bien_Commune),
                (9, f.Designation_bien_N_Etat_des_lieux), (10, f.Partie_Bien___Partie_visitee_Annee_construction), (11, f.Partie_Bien___Partie_visitee_Anciennete),
                (12, f.Partie_Bien___Partie_visitee_Numero_cadastre), (13, f.Partie_Bien___Partie_visitee_Type_installation),
                (14, f.Partie_Bien___Partie_visitee_Reference_compteur_EI), (15, f.Partie_Bien___Partie_visitee_Localisation),
                (18, f.RT__Strategie_0_False_True__IlyaRT_Prestation.ToString()), (21, f.N_Ligne));
            lignes[17] = Ligne(10, (3, f.Proprietaire_Telephone_fixe), (4, f.Proprietaire_Prenom), (5, f.Proprietaire_Nom), (6, f.Proprietaire_Adresse),
                (7, f.Proprietaire_Commune), (8, f.Proprietaire_Telephone_portable), (9, f.Proprietaire_Mail));
            lignes[21] = Ligne(21, (0, f.No_dossier.ToString()), (4, f.Entreprise), (5, f.Entreprise_Adresse), (6, f.Bureau_Site_Tutelle),
                (7, f.A_l_attention_de___Tutelle), (8, f.Validé_par), (9, f.Commanditaire_Tutelle), (10, f.Commanditante_Tutelle_a_l_attention_de),
                (11, f.Commanditante_Tutelle_Adresse), (12, f.N_Prop_Readressé_oui_non.ToString()), (13, f.Adresse_facturation), (14, f.Date_Emission),
                (15, f.Date_Validation), (16, f.Date_Imposée), (17, f.Date_Envoi), (18, f.Observations___Strategie_d_approche), (20, f.ID.ToString()));
            lignes[24] = Ligne(16, (3, f.Intervenant_en_joint_N1_Nom), (4, f.Intervenant_en_joint_N1_Prenom), (5, f.Intervenant_en_joint_N1_Telephone),
                (6, f.Intervenant_en_joint_N1_Mail), (7, f.Intervenant_en_joint_N2_Nom), (8, f.NPage1_fin_N_Commande), (9, f.TVA_applicable__oui____non),
                (10, f.Document_technique_joint), (12, f.Adresse_contact_intervenant_en_joint), (13, f.Intervenant_en_joint_N2_Prenom),
                (14, f.Intervenant_en_joint_N2_Telephone), (15, f.Intervenant_en_joint_N2_Mail));
            lignes[25] = Ligne(6, (2, f.Intervenant_en_joint_N3_Nom), (3, f.Intervenant_en_joint_N3_Prenom), (4, f.Intervenant_en_joint_N3_Telephone),
                (5, f.Intervenant_en_joint_N3_Mail));
            Directory.CreateDirectory(Rep_Absolu_dossier_client + @"RECUP_INFO_ORIGINE\");
            File.WriteAllLines(Rep_Absolu_dossier_client + Fichier_Ident, lignes, Encoding.Unicode);
        }

        private static string Ligne(int nombre, params (int place, string valeur)[] champs)
        {
            var valeurs = new string[nombre];
            foreach (var champ in champs)
                valeurs[champ.place] = (champ.valeur ?? "").Replace("|", " ").Replace("\r", " ").Replace("\n", " ");
            return string.Join("|", valeurs.Select(v => v ?? ""));
        }

        /// <summary>Records an event of the dossier (its type and number) in the program's log.</summary>
        public void Ajouter_un_log_BDD(string Type_de_log, ref C_Donnees_Dossier dossier)
        {
            Log.Information("Dossier {No_dossier} : {Type_de_log}", dossier?.No_dossier, Type_de_log);
        }
    }

    /// <summary>The fields of the dossier's identity file, by group (_Donnees_generales: the dossier).</summary>
    public class Champs_dossier_ToutesLesClasses
    {
        public C_Donnees_Dossier_Var _Donnees_generales = new C_Donnees_Dossier_Var();
    }
}
