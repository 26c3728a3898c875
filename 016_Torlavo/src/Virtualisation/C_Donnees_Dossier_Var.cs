using System;
using System.IO;
using System.Linq;
using System.Reflection;
using System.Xml.Linq;

namespace Torlavo.Virtualisation
{
    /// <summary>
    /// The base class of C_Donnees_Dossier (016), whose admin data C__Dossier and 007's printing read:
    /// the record card of a dossier
    /// (Fiche_Bien, the dossier itself unless another card is given), in the order its central base
    /// fills it, and the forms it is read and written in: the fields joined by '|' in that order
    /// (Champs_classe_Admin), and the file DONNEES_ADMINISTRATIVES.XML, one element a field.
    /// </summary>
    public class C_Donnees_Dossier_Var
    {
        public int No_dossier;
        public string Reference_L32___LGT_1_;
        public string Reference_L20___LGT_2_;
        public string Reference_L10___LGT_3_;
        public string Entreprise;
        public string Entreprise_Adresse;
        public string Entreprise_Code_Postal;
        public string Bureau_Site_Tutelle;
        public string A_l_attention_de___Tutelle;
        public string Validé_par;
        public string Commanditaire_Tutelle;
        public string Commanditante_Tutelle_a_l_attention_de;
        public string Commanditante_Tutelle_Adresse;
        public string Commanditante_Tutelle_Code_Postal;
        public bool N_Prop_Readressé_oui_non;
        public string Adresse_facturation;
        public string Date_Emission;
        public string Date_Validation;
        public string Date_Imposée;
        public string Date_Envoi;
        public string Observations___Strategie_d_approche;
        public int ID;
        public string Designation_bien_Type1;
        public string Designation_bien_Type2;
        public string Designation_bien_Batiment;
        public string Designation_bien_Niveau;
        public string Designation_bien_Escalier;
        public string Designation_bien_Local;
        public string Designation_bien_Adresse;
        public string Designation_bien_Commune;
        public string Designation_bien_Code_postal;
        public string Designation_bien_N_Etat_des_lieux;
        public string Partie_Bien___Partie_visitee_Annee_construction;
        public string Partie_Bien___Partie_visitee_Anciennete;
        public string Partie_Bien___Partie_visitee_Numero_cadastre;
        public string Partie_Bien___Partie_visitee_Type_installation;
        public string Partie_Bien___Partie_visitee_Reference_compteur_EI;
        public string Partie_Bien___Partie_visitee_Localisation;
        public bool RT__Strategie_0_False_True__IlyaRT_Prestation;
        public string NGE__Affaire_etudiee_N;
        public string Proprietaire_Nom;
        public string Proprietaire_Prenom;
        public string Proprietaire_Adresse;
        public string Proprietaire_Code_postal;
        public string Proprietaire_Commune;
        public string Proprietaire_Telephone_fixe;
        public string Proprietaire_Telephone_portable;
        public string Proprietaire_Mail;
        public string Document_technique_joint;
        public string Intervenant_en_joint_N1_Nom;
        public string Intervenant_en_joint_N1_Prenom;
        public string Intervenant_en_joint_N1_Telephone;
        public string Intervenant_en_joint_N1_Mail;
        public string Intervenant_en_joint_N2_Nom;
        public string NPage1_fin_N_Commande;
        public string TVA_applicable__oui____non;
        public string Adresse_contact_intervenant_en_joint;
        public string Intervenant_en_joint_N2_Prenom;
        public string Intervenant_en_joint_N2_Telephone;
        public string Intervenant_en_joint_N2_Mail;
        public string Intervenant_en_joint_N3_Nom;
        public string Intervenant_en_joint_N3_Prenom;
        public string Intervenant_en_joint_N3_Telephone;
        public string Intervenant_en_joint_N3_Mail;
        public string N_Ligne;
        public string Commentaire_a_onglet___suite_diag_INFO_DOS_;

        /// <summary>The folder of the dossier, ending with its separator.</summary>
        public string Rep_Absolu_dossier_client;
        public Champs_dossier_ToutesLesClasses Champs_dossier_ToutesLesClasses;
        private C_Donnees_Dossier_Var _Fiche_Bien;
        private string _Champs_XML = "";

        /// <summary>The central base is SQLite unless S_IsMySQL is set.</summary>
        public bool S_IsMySQL;
        public bool S_IsSQLITE => !S_IsMySQL;
        public const string C_Glo_LibMySQLdbProviderName = "MySql.Data.MySqlClient";
        public const string C_Glo_LibSQLiteVS2008dbProviderName = "System.Data.SQLite";

        public C_Donnees_Dossier_Var Fiche_Bien { get => _Fiche_Bien ?? this; set => _Fiche_Bien = value; }

        /// <summary>The dossier's number as a text (the name its folder and files take).</summary>
        public string Num_dossier => No_dossier.ToString();

        private static FieldInfo[] Champs() =>
            typeof(C_Donnees_Dossier_Var).GetFields(BindingFlags.Public | BindingFlags.Instance).Where(c => c.Name != nameof(Rep_Absolu_dossier_client) && c.Name != nameof(Champs_dossier_ToutesLesClasses) && c.Name != nameof(S_IsMySQL)).ToArray();

        /// <summary>The names of the card's fields, joined by '|', of the class whose source file is given.</summary>
        public static string liste_colonnes(string fichier_classe) =>
            Path.GetFileNameWithoutExtension(fichier_classe) == nameof(C_Donnees_Dossier_Var) ? string.Join("|", Champs().Select(c => c.Name)) : "";

        /// <summary>The card's fields, joined by '|' in their order.</summary>
        public string Champs_classe_Admin() => string.Join("|", Champs().Select(c => Convert.ToString(c.GetValue(Fiche_Bien))));

        /// <summary>The fields read from DONNEES_ADMINISTRATIVES.XML by Chargement_Donnee_Admin, in the same order; a field the file does not hold is empty.</summary>
        public string Champs_classe_XML() => _Champs_XML;

        /// <summary>Sets the card's fields from their '|' form; a field beyond the text keeps its value.</summary>
        public void Recuperer_Champs_vers_classe_Admin(string champs)
        {
            string[] valeurs = (champs ?? "").Split('|');
            FieldInfo[] liste = Champs();
            for (int i = 0; i < liste.Length && i < valeurs.Length; i++)
                liste[i].SetValue(Fiche_Bien, Valeur(liste[i].FieldType, valeurs[i]));
        }

        private static object Valeur(Type type, string texte)
        {
            if (type == typeof(int)) return int.TryParse(texte, out int n) ? n : 0;
            if (type == typeof(bool)) return bool.TryParse(texte, out bool b) && b;
            return texte;
        }

        /// <summary>Reads DONNEES_ADMINISTRATIVES.XML (or the file given) into the card; nothing when it does not exist.</summary>
        public void Chargement_Donnee_Admin(string fichier_xml)
        {
            _Champs_XML = "";
            if (!File.Exists(fichier_xml))
                return;
            XElement racine = XElement.Load(fichier_xml);
            _Champs_XML = string.Join("|", Champs().Select(c => (string)racine.Element(c.Name) ?? ""));
            Recuperer_Champs_vers_classe_Admin(_Champs_XML);
        }

        /// <summary>Writes the card to DONNEES_ADMINISTRATIVES.XML (or the file given), the form Chargement_Donnee_Admin reads.</summary>
        public void Sauvegarde_Donnee_Admin(string fichier_xml)
        {
            Directory.CreateDirectory(Path.GetDirectoryName(Path.GetFullPath(fichier_xml)));
            new XElement("DONNEES_ADMINISTRATIVES", Champs().Select(c => new XElement(c.Name, Convert.ToString(c.GetValue(Fiche_Bien))))).Save(fichier_xml);
        }

        /// <summary>Loads the card from the dossier's identity file (C_Donnees_Dossier.ChargerDossierNo_FROM_XML).</summary>
        public void ChargerDossierNo_FROM_XML(int id_Dossier)
        {
            new C_Donnees_Dossier { Fiche_Bien = Fiche_Bien, Rep_Absolu_dossier_client = Rep_Absolu_dossier_client }.ChargerDossierNo_FROM_XML(id_Dossier.ToString());
        }

        /// <summary>Reads the dossier's number from its identity file (C_Donnees_Dossier.ChargerDossierNo_FROM_XML_Terrain).</summary>
        public bool ChargerDossierNo_FROM_XML_Terrain(string Rep_Absolu_dossier_client)
        {
            var dossier = new C_Donnees_Dossier();
            bool lu = dossier.ChargerDossierNo_FROM_XML_Terrain(Rep_Absolu_dossier_client);
            if (lu)
            {
                Champs_dossier_ToutesLesClasses = dossier.Champs_dossier_ToutesLesClasses;
                No_dossier = dossier.No_dossier;
            }
            return lu;
        }
    }
}
