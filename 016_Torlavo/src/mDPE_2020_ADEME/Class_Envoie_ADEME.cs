using Torlavo.Virtualisation;
using GemBox.Pdf.Forms;
using Microsoft.VisualBasic.CompilerServices;
using Microsoft.VisualBasic;
using System.Windows.Forms;
using System.Runtime.CompilerServices;
using System.Security.Cryptography;
using XML_Ralbenex;
using Newtonsoft.Json;
using Newtonsoft.Json.Linq;
using System.Collections.Generic;
using Torlavo.mDPE_2020_ADEME.FonctionsMenagees;
using Torlavo.mDPE_2020_ADEME.Http.Auth0;
using Torlavo.mDPE_2020_ADEME.Model;
using Mdl_DPE_Module_Communs_Calculs_DPE_Zenlanor;

namespace Torlavo.mDPE_2020_ADEME
{
    /// <summary>
    /// Marked as a VB standard module, so every member is static and the class is used like a
    /// module, never instantiated.
    /// </summary>
    [global::Microsoft.VisualBasic.CompilerServices.StandardModule]
    public sealed class Class_Envoie_ADEME
    {
        /// <summary>
        /// Process-wide flag shared by every caller; nothing here resets it, so its value persists
        /// between submissions until something else writes it.
        /// </summary>
        public static bool avertissement_operateur_mal_ectit_test_en_cours = false;

        public static bool avertissement_operateur_mal_ectit = false;

        /// <summary>
        /// Holds a single form reference for the whole process, so only one transmission form can
        /// be tracked at a time.
        /// </summary>
        internal static Frm_DPE_Envoie_ADEME GlobaleFrm = default(Frm_DPE_Envoie_ADEME);

        internal static string lbl_etat_avancement_transmission_var;

        public static string VersionAdemeV2 = "";

        /// <summary>
        /// Static and shared: every submission in the process reads and writes this same summary
        /// object.
        /// </summary>
        internal static C_Dossier_DPE_Resume _Dossier_DPE_Resume = new C_Dossier_DPE_Resume();
        /// <summary>
        /// Static status, so a caller must clear it before a new send or it may read the result of
        /// a previous one.
        /// </summary>
        public static bool Envoyer_DPE_ADEME_sucess = false;
        public static string dernier_id_bdd_ademe = string.Empty;

        /// <summary>
        /// Fonction de filtrage pour les messages d'erreurs ADEME
        /// </summary>
        /// <param name="message_ADEME_message"></param>
        /// <returns></returns>
        public static string filtrage_message_ademe(string message_ADEME_message)
        {
            // Always returns null, so any caller that uses the result must handle a null string.
            return null;
        }

        /// <summary>
        /// Fonction d'envoi du dpe a l'ademe (principale)
        /// </summary>
        /// <param name="_resumeDPE"></param>
        /// <param name="historique_ADEME_XML"></param>
        /// <param name="historique_ADEME_envoie_XML"></param>
        /// <param name="Fichier_XML_a_envoyer"></param>
        /// <param name="message_ADEME_status"></param>
        /// <param name="message_ADEME_message"></param>
        /// <param name="ADEME_DPE_Identifiant_identifiant"></param>
        /// <param name="ADEME_DPE_Identifiant_mot_de_passe"></param>
        /// <returns></returns>
        internal static bool Envoyer_DPE_ADEME(bool Mode_ademe_DEV, C_Dossier_DPE_Resume _resumeDPE, ref string historique_ADEME_XML, ref string historique_ADEME_envoie_XML, string Fichier_XML_a_envoyer, ref string message_ADEME_status, ref string message_ADEME_message, ref string ADEME_DPE_Identifiant_identifiant, ref string ADEME_DPE_Identifiant_mot_de_passe, ref string Txt_num_ademe_v2, bool IsAudit, string fichierHistorique = "")
        {
            // The ID token is asked with the diagnostician's ADEME login, then the XML is posted; the
            // answer gives the DPE number, or its status, message and the errors found in the XML.
            Envoyer_DPE_ADEME_sucess = false;
            string xml = System.IO.File.ReadAllText(Fichier_XML_a_envoyer);
            historique_ADEME_envoie_XML = xml;
            Envoi_Api envoi_Api = new Envoi_Api();
            string reponse;
            try
            {
                envoi_Api.RecupererToken(Mode_ademe_DEV, ADEME_DPE_Identifiant_identifiant, ADEME_DPE_Identifiant_mot_de_passe);
                Dictionary<string, string> entetes = new Dictionary<string, string>();
                entetes.Add("X-API-KEY", envoi_Api.getApiKeyById(Mode_ademe_DEV));
                entetes.Add("Authorization", "Bearer " + envoi_Api.getToken(Mode_ademe_DEV));
                ResultatEnvoiException erreurEnvoi = null;
                reponse = Fonctions_reseau.RecupererHTTPS_Header(CDEE.GetUrlAPI(Mode_ademe_DEV) + (IsAudit ? "audit_logement" : "dpe_logement") + "/v2/xml", ref erreurEnvoi, false, xml, "POST", entetes);
            }
            catch (ResultatEnvoiException ex)
            {
                reponse = ex.Reponse;
                if (string.IsNullOrEmpty(reponse))
                {
                    message_ADEME_status = "Erreur";
                    message_ADEME_message = ex.Message;
                    historique_ADEME_XML = ex.Message;
                    lbl_etat_avancement_transmission_var = ex.Message;
                    return false;
                }
            }
            historique_ADEME_XML = reponse;
            JObject resultat = JObject.Parse(reponse);
            message_ADEME_status = resultat.Value<string>("status") ?? "";
            message_ADEME_message = (resultat.Value<string>("message") ?? "") + Get_Error_messages(reponse);
            Txt_num_ademe_v2 = resultat.Value<string>("numero_dpe") ?? "";
            dernier_id_bdd_ademe = resultat.Value<string>("id") ?? "";
            Envoyer_DPE_ADEME_sucess = Txt_num_ademe_v2 != "";
            lbl_etat_avancement_transmission_var = Envoyer_DPE_ADEME_sucess ? "DPE enregistré par l'ADEME : " + Txt_num_ademe_v2 : message_ADEME_message;
            return Envoyer_DPE_ADEME_sucess;
        }

        /// <summary>
        /// Filtrage des champs a éviter, parties blanches
        /// </summary>
        /// <param name="Champs_a_filtrer"></param>
        /// <returns></returns>
        private static string Filtre_Champs_a_envoyer(string Champs_a_filtrer)
        {
            return null;
        }

        /// <summary>
        /// Renvoie les erreurs détaillées ADEME
        /// </summary>
        /// <param name="_message_ademe"></param>
        /// <returns></returns>
        private static string Get_Error_messages(string _message_ademe)
        {
            // One line "element : message" an error of the answer's "erreurs" list.
            string erreurs = "";
            if (JObject.Parse(_message_ademe)["erreurs"] is JArray liste)
                foreach (JToken erreur in liste)
                    erreurs += "\r\n" + erreur.Value<string>("balise") + " : " + erreur.Value<string>("message");
            return erreurs;
        }

        /// <summary>
        /// Remplace les balises ADEME par les valeurs SILO
        /// </summary>
        /// <param name="_document_ADEME"></param>
        /// <param name="XML_Bloc"></param>
        /// <param name="balise"></param>
        /// <param name="Value_champ"></param>
        /// <returns></returns>
        internal static string Remplacer_Balise_XML_ADEME(string _document_ADEME, string XML_Bloc, string balise, string Value_champ)
        {
            return null;
        }
        // ------------------------------------------------------------
        //- Recherche des Qr-code non traité pour les afficher sur SILO
        // -------------------------------------------------------------
        public static string Recuperer_DPE_QR_code(bool Mode_ademe_DEV, string numero_dpe, string ADEME_DPE_Identifiant_identifiant, string ADEME_DPE_Identifiant_mot_de_passe, ref string erreur)
        {
            return null;
        }

        private static string getMessageErreurSaisie(string _messages)
        {
            return null;

        }
    }
}
