using System;
using System.Drawing;
using System.Windows.Forms;
using Torlavo.mDPE_2020_ADEME;
using System.Reflection;
using System.Data.Common;
using Torlavo.Virtualisation;
using System.Diagnostics.Eventing.Reader;
using GemBox.Pdf.Forms;
using Font = System.Drawing.Font;
using Microsoft.VisualBasic.CompilerServices;
using Microsoft.VisualBasic;
using System.Runtime.CompilerServices;
using Mdl_DPE_Module_Communs_Calculs_DPE_Zenlanor;
using Torlavo.Controles;
namespace Torlavo.mDPE_2020_ADEME
{
    /// <summary>
    /// VB standard module, so every helper is static and shared across all forms.
    /// </summary>
    [global::Microsoft.VisualBasic.CompilerServices.StandardModule]
    public sealed class Mdl_Fonction_Communes_ADEME
    {
        /// <summary>
        /// Retire les caractères Spéciaux ADEME
        /// </summary>
        /// <param name="_Champ"></param>
        /// <returns></returns>
        public static string Fitre_ADEME(string _Champ)
        {
            return null;
        }



        /// <summary>
        /// Intitialise le launcher des Rapports avec les Modéles de rapports selon les ressources de la DLL
        /// </summary>
        public static void Intitialer_les_modeles_de_rapport()
        {
        }

        /// <summary>
        /// Génére un rapport DPE en version "normal" avec mise à jour des variables
        /// </summary>
        /// <param name="lbl_modele_choisi"></param>
        /// <param name="txtmodele_DPE"></param>
        /// <param name="attendre_fin_generation"></param>
        /// <param name="fermer_document_apres"></param>
        /// <param name="_imposer_nom_fichier"></param>
        /// <returns></returns>
        public static bool Genere_rapport_DPE_directement(string lbl_modele_choisi, string txtmodele_DPE, bool attendre_fin_generation, bool fermer_document_apres, string _imposer_nom_fichier, bool impression_PDF_egalement, bool mode_PDF_Uniquement)
        {
            // Always returns true, so callers cannot tell from the return value whether a report
            // was produced or printed.
            return true;
        }

        /// <summary>
        /// recherche le modéle le plus représentatif
        /// </summary>
        /// <param name="Type_Transaction"></param>
        /// <param name="Type_Batiment"></param>
        /// <param name="classement_par_energie"></param>
        /// <param name="methode_facture"></param>
        /// <param name="DateEnvoieAdeme"></param>
        /// <returns></returns>
        public static string Selectionner_le_modele_DPE_a_utiliser(C_DPE_Autres_Type_transaction_Valeur Type_Transaction, C_DPE_Habitation_Valeur Type_Batiment, bool classement_par_energie, bool methode_facture, DateTime DateEnvoieAdeme)
        {
            // Returns null, so no template name is available to open; callers need a fallback
            // before using the result.
            return null;
        }


        /// <summary>
        /// Retourne le nom du DPE correspondant aux critéres emis
        /// </summary>
        /// <param name="Type_Transaction"></param>
        /// <param name="Type_Batiment"></param>
        /// <param name="classement_par_energie"></param>
        /// <param name="methode_facture"></param>
        /// <param name="DateEnvoieAdeme"></param>
        /// <returns></returns>
        public static string Modele_Impression_DPE(C_DPE_Autres_Type_transaction_Valeur Type_Transaction, C_DPE_Habitation_Valeur Type_Batiment, bool classement_par_energie, bool methode_facture, DateTime DateEnvoieAdeme)
        {
            // Returns null for every combination of criteria.
            return null;
        }

        /// <summary>
        /// Module sur le service de la sauvegarde des Codes Identifiants ADEME
        /// </summary>
        /// <param name="txt_identifiant_ademe"></param>
        /// <param name="txt_mdp_ademe"></param>
        /// <param name="chemin_fichier_sav_Codes"></param>
        /// <param name="Msg"></param>
        public static void ConfigDPE_Sauvegarder(ref System.Windows.Forms.TextBox txt_identifiant_ademe, ref System.Windows.Forms.TextBox txt_mdp_ademe, string chemin_fichier_sav_Codes, bool Msg = false)
        {
          
        }

        /// <summary>
        /// Charges les identifiants ADEME Préalablement memorisés
        /// </summary>
        /// <param name="txt_identifiant_ademe"></param>
        /// <param name="txt_mdp_ademe"></param>
        /// <param name="chargement_manuel"></param>
        public static void ConfigDPE_Charger(ref System.Windows.Forms.TextBox txt_identifiant_ademe, ref System.Windows.Forms.TextBox txt_mdp_ademe, bool chargement_manuel)
        {
            
        }


        /// <summary>
        /// Memorisation sous forme de fichier les reférences ADEME
        /// </summary>
        /// <param name="IsAudit"></param>
        public static string Memoriser_numero_ADEME_historique_fichier(bool IsAudit)
        {
            // Returns null, so no history file path is given back to the caller.
            return null;
        }

        /// <summary>
        /// Inserer dans la fiche Silo l'historique des envoyé de l'ADEME
        /// </summary>
        /// <param name="num_ademe"></param>
        /// <param name="Date_envoie"></param>
        /// <param name="Num_dossier_torlavo"></param>
        /// <param name="Conso_NRJ"></param>
        /// <param name="Classe_NRJ"></param>
        /// <param name="Conso_CO2"></param>
        /// <param name="Classe_CO2"></param>
        /// <param name="date_construction"></param>
        /// <param name="date_construction_enum"></param>
        /// <param name="version_moteur_Tribu"></param>
        public static void Memoriser_numero_ADEME_historique(string num_ademe, string Date_envoie, string Num_dossier_torlavo, string Conso_NRJ, string Classe_NRJ, string Conso_CO2, string Classe_CO2, string date_construction, string date_construction_enum, string version_moteur_Tribu, string commentaires, bool IsAudit)
        {
           
        }
        
    }
}
