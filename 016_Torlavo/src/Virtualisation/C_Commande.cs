/*
 * Holds the data of laboratory orders and of their samples as strings, flags and lists that
 * callers fill and read, with no logic beyond storage. C_Commande_Labo carries the laboratory,
 * order, report contact and dossier details, plus a second group of public fields and two lists
 * for the order sent to the laboratory. C_Commande_Prelevement items go into its
 * Liste_commande_prelevement and C_Contact_Payeur items into Liste_contact_payeur.
 * C_Z_DevInterneClient rows stand apart and can be reordered by their id_classement_champs text.
 * Apart from one int-to-string constructor, nothing here checks or converts a value, so each one
 * stays as set, null included.
 */
using System.Collections.Generic;
using System.Windows.Forms;
using Microsoft.VisualBasic;
using MySql.Data.MySqlClient;
using VIBlend.WinForms.Controls;
using Newtonsoft.Json;
using System.Web;
using System.Net.Http;
using System.Security.Cryptography;
using System.Management;
using System.ComponentModel.DataAnnotations;
using System.IO.Compression;
using System.Linq;
using System.Web.UI;

using Torlavo.Controles;
using Torlavo.GemBoxPdf;
using Torlavo.Linq;

using Serilog;
using System.Collections;
using System.Runtime.CompilerServices;

 

namespace Torlavo.Virtualisation
{
    /// <summary>
    /// The properties in the first region are plain get/set wrappers over private backing fields
    /// with no checks, so every value is null until a caller assigns it. The second region uses
    /// public fields that callers read and write directly.
    /// </summary>
    public class C_Commande_Labo
    {
        #region property
        /// <summary>
        /// Login values are kept here as ordinary strings, like every other property. The class
        /// neither checks nor clears them.
        /// </summary>
        string _site_gestion_login;
        string _site_gestion_mdp;
        string _labo_nom;
        string _labo_nomlogiciel;
        string _labo_id_site_gestion;
        string _labo_adresse;
        string _labo_CP_Ville;
        string _labo_COFRAC_SIRET;
        string _labo_type;
        string _labo_ref_client1;
        string _labo_identifiant_client;
        string _labo_ref_client2;
        string _labo_ref_client3;
        string _labo_ref_client4;

        /// <summary>
        /// The order values are all strings, so commande_urgence and commande_num carry whatever
        /// text the caller sets; no flag or number parsing happens here.
        /// </summary>
        string _commande_suivipostal;
        string _commande_num;
        string _commande_commentaires;
        string _commande_urgence;
        string _rapport_contact_nom;
        string _rapport_contact_prenom;
        string _rapport_contact_civilite;
        string _rapport_contact_fonction;
        string _rapport_contact_telephone;
        string _rapport_contact_email;
        string _dossier_numero;
        string _dossier_bien_adresse;
        string _dossier_bien_cp;
        string _dossier_bien_ville;
        string _dossier_proprietaire;

        /// <summary>
        /// This single string is separate from Liste_commande_prelevement further down; the class
        /// never copies between the two, so a caller that fills one leaves the other unchanged.
        /// </summary>
        string _prelevements;
        /// <summary>
        /// The resultat_ values are never set inside this class and stay null until a caller writes
        /// them back.
        /// </summary>
        string _resultat_NumCommandeLabo;
        string _resultat_URL_Image_Code_Barre_Labo;

        /// <summary>
        /// mode_test is a string and not a bool, so any test behaviour depends on how readers
        /// compare its text.
        /// </summary>
        string _mode_test;
        string _operateur_diagnostics;
        string _agence_emettrice;
        string _agence_facturer;
        string _QR_code_commande;

        /// <summary>
        /// The rapport_ type values are free text with no fixed set of allowed strings in this
        /// class.
        /// </summary>
        string _rapport_type;
        string _rapport_type_expertise;
        string _rapport_plus;

        /// <summary>
        /// Each property below reads and writes its own backing field and nothing else, so setting
        /// one never changes another.
        /// </summary>
        public string site_gestion_login
        {
            get { return _site_gestion_login; }
            set { _site_gestion_login = value; }
        }
        public string site_gestion_mdp
        {
            get { return _site_gestion_mdp; }
            set { _site_gestion_mdp = value; }
        }
        public string labo_nomlogiciel
        {
            get { return _labo_nomlogiciel; }
            set { _labo_nomlogiciel = value; }
        }
        public string labo_id_site_gestion
        {
            get { return _labo_id_site_gestion; }
            set { _labo_id_site_gestion = value; }
        }
        public string labo_nom
        {
            get { return _labo_nom; }
            set { _labo_nom = value; }
        }
        public string labo_adresse
        {
            get { return _labo_adresse; }
            set { _labo_adresse = value; }
        }
        public string labo_CP_Ville
        {
            get { return _labo_CP_Ville; }
            set { _labo_CP_Ville = value; }
        }
        public string labo_COFRAC_SIRET
        {
            get { return _labo_COFRAC_SIRET; }
            set { _labo_COFRAC_SIRET = value; }
        }
        public string labo_type
        {
            get { return _labo_type; }
            set { _labo_type = value; }
        }
        public string labo_identifiant_client
        {
            get { return _labo_identifiant_client; }
            set { _labo_identifiant_client = value; }
        }
        public string labo_ref_client1
        {
            get { return _labo_ref_client1; }
            set { _labo_ref_client1 = value; }
        }
        public string labo_ref_client2
        {
            get { return _labo_ref_client2; }
            set { _labo_ref_client2 = value; }
        }
        public string labo_ref_client3
        {
            get { return _labo_ref_client3; }
            set { _labo_ref_client3 = value; }
        }
        public string labo_ref_client4
        {
            get { return _labo_ref_client4; }
            set { _labo_ref_client4 = value; }
        }
        public string commande_num
        {
            get { return _commande_num; }
            set { _commande_num = value; }
        }
        public string commande_suivipostal
        {
            get { return _commande_suivipostal; }
            set { _commande_suivipostal = value; }
        }
        public string commande_urgence
        {
            get { return _commande_urgence; }
            set { _commande_urgence = value; }
        }
        public string commande_commentaires
        {
            get { return _commande_commentaires; }
            set { _commande_commentaires = value; }
        }
        public string rapport_contact_nom
        {
            get { return _rapport_contact_nom; }
            set { _rapport_contact_nom = value; }
        }
        public string rapport_contact_prenom
        {
            get { return _rapport_contact_prenom; }
            set { _rapport_contact_prenom = value; }
        }
        public string rapport_contact_civilite
        {
            get { return _rapport_contact_civilite; }
            set { _rapport_contact_civilite = value; }
        }
        public string rapport_contact_fonction
        {
            get { return _rapport_contact_fonction; }
            set { _rapport_contact_fonction = value; }
        }
        public string rapport_contact_telephone
        {
            get { return _rapport_contact_telephone; }
            set { _rapport_contact_telephone = value; }
        }
        public string rapport_contact_email
        {
            get { return _rapport_contact_email; }
            set { _rapport_contact_email = value; }
        }
        public string dossier_numero
        {
            get { return _dossier_numero; }
            set { _dossier_numero = value; }
        }
        public string dossier_bien_adresse
        {
            get { return _dossier_bien_adresse; }
            set { _dossier_bien_adresse = value; }
        }
        public string dossier_bien_cp
        {
            get { return _dossier_bien_cp; }
            set { _dossier_bien_cp = value; }
        }
        public string dossier_bien_ville
        {
            get { return _dossier_bien_ville; }
            set { _dossier_bien_ville = value; }
        }
        public string dossier_proprietaire
        {
            get { return _dossier_proprietaire; }
            set { _dossier_proprietaire = value; }
        }
        public string rapport_type
        {
            get { return _rapport_type; }
            set { _rapport_type = value; }
        }
        public string rapport_type_expertise
        {
            get { return _rapport_type_expertise; }
            set { _rapport_type_expertise = value; }
        }
        public string rapport_plus
        {
            get { return _rapport_plus; }
            set { _rapport_plus = value; }
        }
        public string QR_code_commande
        {
            get { return _QR_code_commande; }
            set { _QR_code_commande = value; }
        }
        public string prelevements
        {
            get { return _prelevements; }
            set { _prelevements = value; }
        }
        public string resultat_NumCommandeLabo
        {
            get { return _resultat_NumCommandeLabo; }
            set { _resultat_NumCommandeLabo = value; }
        }
        public string resultat_URL_Image_Code_Barre_Labo
        {
            get { return _resultat_URL_Image_Code_Barre_Labo; }
            set { _resultat_URL_Image_Code_Barre_Labo = value; }
        }
        public string mode_test
        {
            get { return _mode_test; }
            set { _mode_test = value; }
        }
        public string operateur_diagnostics
        {
            get { return _operateur_diagnostics; }
            set { _operateur_diagnostics = value; }
        }
        public string agence_emettrice
        {
            get { return _agence_emettrice; }
            set { _agence_emettrice = value; }
        }
        public string agence_facturer
        {
            get { return _agence_facturer; }
            set { _agence_facturer = value; }
        }


        #endregion

        #region commande des prelevements amiante (025, mAmiPostLabo)
        // The order as 025's FrameAmiante_Envoi_Prelevement builds it and sends it, as JSON, to
        // the laboratory's API.
        public string Type_de_PL_Amiante;
        /// <summary>
        /// The public fields below bypass the property pattern above, and none of them is linked to
        /// a property of similar meaning, such as Nom_Labo and labo_nom.
        /// </summary>
        public string Objet_commande;
        public string Cle_API_Laboratoire;
        public string Date_heure_prelevement;
        public string Nom_Labo;
        public string CLIENT_SIREN_LAB_ACCRED_MGR;
        public string Code_client_Torlavo;
        public string API_Mail;
        /// <summary>
        /// Nom_Labo_PL through Email_Client are not taken by either constructor and stay null
        /// unless assigned directly.
        /// </summary>
        public string Nom_Labo_PL;
        public string Texte_commande;
        public string Num_PL;
        public string Nom_du_client;
        public string CODE_TIC_Client;
        public string Nom_du_labo_client;
        public string Email_Client;
        /// <summary>
        /// Left unset, this flag is false, because neither constructor assigns it.
        /// </summary>
        public bool DECLARATION_DU_PAYEUR;
        /// <summary>
        /// Left unset, this is 0, because neither constructor assigns it. The class attaches no
        /// unit to the number.
        /// </summary>
        public int Delais_estime_traitement;
        /// <summary>
        /// Both lists are created at declaration, so every new instance starts with two empty lists
        /// that are not null, and the Ajout methods can add to them at once. Because the fields are
        /// public, a caller can still replace either list, with null or with another list.
        /// </summary>
        public List<C_Commande_Prelevement> Liste_commande_prelevement = new List<C_Commande_Prelevement>();
        public List<C_Contact_Payeur> Liste_contact_payeur = new List<C_Contact_Payeur>();

        /// <summary>
        /// Leaves every string null, the bool false, the int 0 and both lists empty, for callers
        /// that set the fields one by one.
        /// </summary>
        public C_Commande_Labo()
        {
        }

        /// <summary>
        /// Copies its eight string arguments into the fields of the same name without trimming or
        /// checking, so a null or empty argument is stored as it is. The other public fields keep
        /// their defaults.
        /// </summary>
        public C_Commande_Labo(string _Type_de_PL_Amiante, string _Objet_commande, string _Cle_API_Laboratoire, string _Date_heure_prelevement, string _Nom_Labo, string _CLIENT_SIREN_LAB_ACCRED_MGR, string _Code_client_Torlavo, string _API_Mail)
        {
            Type_de_PL_Amiante = _Type_de_PL_Amiante;
            Objet_commande = _Objet_commande;
            Cle_API_Laboratoire = _Cle_API_Laboratoire;
            Date_heure_prelevement = _Date_heure_prelevement;
            Nom_Labo = _Nom_Labo;
            CLIENT_SIREN_LAB_ACCRED_MGR = _CLIENT_SIREN_LAB_ACCRED_MGR;
            Code_client_Torlavo = _Code_client_Torlavo;
            API_Mail = _API_Mail;
        }

        /// <summary>
        /// Appends in call order with no duplicate or null check: adding the same sample twice
        /// gives two entries pointing to one object, and a later change to that object shows up in
        /// both.
        /// </summary>
        public void Ajout_commande_prelevement(C_Commande_Prelevement _prelevement)
        {
            Liste_commande_prelevement.Add(_prelevement);
        }

        /// <summary>
        /// Works like Ajout_commande_prelevement: it appends in order and accepts duplicates and
        /// null.
        /// </summary>
        public void Ajout_commande_contact_payeur(C_Contact_Payeur _contact)
        {
            Liste_contact_payeur.Add(_contact);
        }
        #endregion
    }
    /// <summary>
    /// The paying contact of an order (025's sending frame adds an empty one).
    /// </summary>
    public class C_Contact_Payeur
    {
    }
    /// <summary>
    /// One sample line of an order, held as string properties with no checks.
    /// </summary>
    public class C_Commande_Prelevement
    {
        #region constantes
        /// <summary>
        /// These four strings are the values meant for AnalyseHAP, but its setter accepts any text,
        /// so callers must use these constants for the value to match one of them.
        /// </summary>
        public const string HAP_OUI = "Oui";
        public const string HAP_SI_ABSENCE_AMIANTE = "SiAbsenceAmiante";
        public const string HAP_UNIQUEMENT = "Uniquement";
        public const string HAP_NON = "Non";
        #endregion

        /// <summary>
        /// Leaves every property null.
        /// </summary>
        public C_Commande_Prelevement()
        {
        }

        /// <summary>
        /// A sample of the dossier given by its id, as 025's sending frame adds it to an order.
        /// </summary>
        public C_Commande_Prelevement(int _type_diag, int _id_prelevement)
        {
            // int.ToString stores the numbers as text, so 3 and 42 become "3" and "42". The sample
            // id goes into prelevement_num, and every other property stays null.
            type_diag = _type_diag.ToString();
            prelevement_num = _id_prelevement.ToString();
        }
        #region property
        string _prelevement_num;
        string _prelevement_clef_Composant;
        string _prelevement_num_materiaux;
        string _prelevement_dossier;
        string _prelevement_multicouche;
        string _prelevement_commentaires_diag;
        string _prelevement_multicouche_details;
        string _prelevement_date;
        string _prelevement_NF_composant;
        string _prelevement_NF_partie;
        string _prelevement_materiaux_clef_Composant;
        string _prelevement_materiaux_description;
        string _prelevement_materiaux_listeCSP;
        string _prelevement_materiaux_listeNF;
        string _prelevement_materiaux_local;
        string _prelevement_materiaux_zone;
        string _prelevement_materiaux_photo;
        string _resultat_numlabo;
        string _resultat_id_portail_amiante;
        /// <summary>
        /// The XML is kept as a raw string and is never parsed or checked here.
        /// </summary>
        string _resultat_XML;
        string _prelevement_Radiation_activite;
        string _qr_code;
        /// <summary>
        /// Stored as text even when it comes from the int constructor above, so any numeric
        /// comparison means parsing it back.
        /// </summary>
        string _type_diag;
        string _analyseHAP;

        public string prelevement_clef_Composant
        {
            get { return _prelevement_clef_Composant; }
            set { _prelevement_clef_Composant = value; }
        }
        public string prelevement_num
        {
            get { return _prelevement_num; }
            set { _prelevement_num = value; }
        }
        public string prelevement_num_materiaux
        {
            get { return _prelevement_num_materiaux; }
            set { _prelevement_num_materiaux = value; }
        }
        public string prelevement_dossier
        {
            get { return _prelevement_dossier; }
            set { _prelevement_dossier = value; }
        }
        public string prelevement_multicouche
        {
            get { return _prelevement_multicouche; }
            set { _prelevement_multicouche = value; }
        }
        public string prelevement_commentaires_diag
        {
            get { return _prelevement_commentaires_diag; }
            set { _prelevement_commentaires_diag = value; }
        }
        public string prelevement_multicouche_details
        {
            get { return _prelevement_multicouche_details; }
            set { _prelevement_multicouche_details = value; }
        }
        public string prelevement_date
        {
            get { return _prelevement_date; }
            set { _prelevement_date = value; }
        }
        public string prelevement_NF_composant
        {
            get { return _prelevement_NF_composant; }
            set { _prelevement_NF_composant = value; }
        }
        public string prelevement_NF_partie
        {
            get { return _prelevement_NF_partie; }
            set { _prelevement_NF_partie = value; }
        }
        public string prelevement_materiaux_description
        {
            get { return _prelevement_materiaux_description; }
            set { _prelevement_materiaux_description = value; }
        }
        public string prelevement_materiaux_clef_Composant
        {
            get { return _prelevement_materiaux_clef_Composant; }
            set { _prelevement_materiaux_clef_Composant = value; }
        }
        public string prelevement_materiaux_listeCSP
        {
            get { return _prelevement_materiaux_listeCSP; }
            set { _prelevement_materiaux_listeCSP = value; }
        }
        public string prelevement_materiaux_listeNF
        {
            get { return _prelevement_materiaux_listeNF; }
            set { _prelevement_materiaux_listeNF = value; }
        }
        public string prelevement_materiaux_local
        {
            get { return _prelevement_materiaux_local; }
            set { _prelevement_materiaux_local = value; }
        }
        public string prelevement_materiaux_zone
        {
            get { return _prelevement_materiaux_zone; }
            set { _prelevement_materiaux_zone = value; }
        }
        public string prelevement_materiaux_photo
        {
            get { return _prelevement_materiaux_photo; }
            set { _prelevement_materiaux_photo = value; }
        }
        public string resultat_numlabo
        {
            get { return _resultat_numlabo; }
            set { _resultat_numlabo = value; }
        }
        public string resultat_id_portail_amiante
        {
            get { return _resultat_id_portail_amiante; }
            set { _resultat_id_portail_amiante = value; }
        }
        public string resultat_XML
        {
            get { return _resultat_XML; }
            set { _resultat_XML = value; }
        }
        public string prelevement_Radiation_activite
        {
            get { return _prelevement_Radiation_activite; }
            set { _prelevement_Radiation_activite = value; }
        }
        public string qr_code
        {
            get { return _qr_code; }
            set { _qr_code = value; }
        }
        public string type_diag
        {
            get { return _type_diag; }
            set { _type_diag = value; }
        }
        /// <summary>
        /// The backing field is named _analyseHAP, and the property takes any string, not only the
        /// HAP_ constants.
        /// </summary>
        public string AnalyseHAP
        {
            get { return _analyseHAP; }
            set { _analyseHAP = value; }
        }

        #endregion

    }
    /// <summary>
    /// A row of string values whose id_classement_champs text orders the rows when
    /// Trier_id_classement_champs runs.
    /// </summary>
    public class C_Z_DevInterneClient
    {
        #region property
        /// <summary>
        /// Because the id is a string, rows sort as text and not as numbers.
        /// </summary>
        string _id_classement_champs;
        string _ClefComposant;
        string _NomCodeModule;
        string _Balise;
        string _ChampsTORLAVO;
        string _PlageCellules;
        string _ValeurData;
        public string id_classement_champs
        {
            get { return _id_classement_champs; }
            set { _id_classement_champs = value; }
        }
        public string ClefComposant
        {
            get { return _ClefComposant; }
            set { _ClefComposant = value; }
        }
        public string NomCodeModule
        {
            get { return _NomCodeModule; }
            set { _NomCodeModule = value; }
        }
        public string Balise
        {
            get { return _Balise; }
            set { _Balise = value; }
        }
        public string ChampsTORLAVO
        {
            get { return _ChampsTORLAVO; }
            set { _ChampsTORLAVO = value; }
        }
        public string PlageCellules
        {
            get { return _PlageCellules; }
            set { _PlageCellules = value; }
        }
        public string ValeurData
        {
            get { return _ValeurData; }
            set { _ValeurData = value; }
        }
        #endregion

        #region trier liste
        /// <summary>
        /// Sorts by id_classement_champs with LINQ orderby, which compares strings with the default
        /// string comparer and not as numbers: ids "2", "10" and "1" come out as "1", "10", "2".
        /// The sort is stable, so rows with equal ids keep their order, and null ids come first. A
        /// null list throws ArgumentNullException, and a null row throws when its id is read during
        /// the sort.
        /// </summary>
        public static void Trier_id_classement_champs(ref List<C_Z_DevInterneClient> _liste)
        {
            IEnumerable<C_Z_DevInterneClient> query = from v in _liste
                                                      orderby v.id_classement_champs
                                                      select v;
            // ToList builds a new list, and the ref parameter points the caller's variable at it.
            // The old list object keeps its previous order, so any other reference to it does not
            // see the sort.
            _liste = query.ToList();
        }
        #endregion

    }
}
