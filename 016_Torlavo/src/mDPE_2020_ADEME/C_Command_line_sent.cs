/*
 * Holds the inputs of one command-line send order to ADEME and copies them into the text fields
 * that the send step reads and writes. The constructor stores lot, credentials, diagnostician
 * details, DPE number and the audit flag. Frm_DPE_Envoie_ADEME_Load clears the output fields,
 * fills the credential fields, presets the DPE number when one was given, then calls
 * ADEME_Envoie_complet with the XML and history fields passed by reference. Call the constructor
 * before Load, because Load reads the Order_ fields.
 */
using Torlavo.mDPE_2020_ADEME;

using System;
using System.Security.Cryptography;
using System.Windows.Forms;

namespace Torlavo.mDPE_2020_ADEME
{
    public class C_Command_line_sent
    {
        string Order_identifiant_lot, Order_identifiant_lot_clef;
        string Order_XML_ADEME_a_Envoyer;
        string Order_ademe_identifiant, Order_ademe_password;

        string Order_diagnostiqueur_nom, Order_diagnostiqueur_prenom, Order_diagnostiqueur_num_certif , Order_diagnostiqueur_organisme_certif;
        string Order_numero_ademe_dpe;
        /// <summary>
        /// Output fields that Load resets to empty strings before the send step runs.
        /// </summary>
        internal string Txt_num_ademe_v2;
        internal string Txt_QR_code;
        internal string Txt_historique_ADEME_envoie_XML;
        internal string Txt_historique_ADEME_details;
        internal string Txt_XML_a_Envoyer;

        internal string txt_identifiant_ademe, txt_mdp_ademe;
        internal bool _Mode_ademe_DEV;

        bool IsAudit;
        public string _old_Num_Dossier_dpe_a_remplacer;
        /// <summary>
        /// The lot and diagnostician strings turn null into "". Credentials and the DPE number are
        /// kept as given, so they can stay null.
        /// </summary>
        public C_Command_line_sent(string _identifiant_lot, string _ademe_identifiant, string _ademe_password, string _diagnostiqueur_nom, string _diagnostiqueur_prenom, string _diagnostiqueur_num_certif,string _diagnostiqueur_organisme_certif, string _numero_ademe_dpe, bool _IsAudit)
        {
            Order_identifiant_lot = _identifiant_lot ?? "";
            Order_identifiant_lot_clef = "";
            Order_XML_ADEME_a_Envoyer = "";
            Order_ademe_identifiant = _ademe_identifiant;
            Order_ademe_password = _ademe_password;


            Order_diagnostiqueur_nom = _diagnostiqueur_nom ?? "";
            Order_diagnostiqueur_prenom = _diagnostiqueur_prenom ?? "";
            Order_diagnostiqueur_num_certif = _diagnostiqueur_num_certif ?? "";
            Order_diagnostiqueur_organisme_certif = _diagnostiqueur_organisme_certif ?? "";

            Order_numero_ademe_dpe = _numero_ademe_dpe;


            IsAudit = _IsAudit;
            
        }

        public void Frm_DPE_Envoie_ADEME_Load()
        {

            // Starts a reused instance from blank output fields.
            ademe_vider_champs();




            ademe_vider_champs();
            txt_identifiant_ademe = Order_ademe_identifiant;
            txt_mdp_ademe = Order_ademe_password;
            // Null also passes this test: null != "" is true, so a null DPE number sets
            // Txt_num_ademe_v2 to null. "" leaves it at the "" set just above.
            if (Order_numero_ademe_dpe != string.Empty)
            {
                // on le Connait, pas besoin d'écran.
                Txt_num_ademe_v2 = Order_numero_ademe_dpe;
            }

            // Passing the fields by ref means any assignment inside lands directly in them. This
            // call passes true as the third argument.
            ADEME_Envoie_complet(ref Txt_XML_a_Envoyer, ref Txt_historique_ADEME_details, true);

        }

        private void btn_ADEME_Envoie_complet_Click_fn(Boolean Reactiver_si_besoin_imediatement)
        {
            // Same call as in Load, but passes false as the third argument.
            ADEME_Envoie_complet(ref Txt_XML_a_Envoyer, ref Txt_historique_ADEME_details, false);

        }


        /// <summary>
        /// Resets only the five Txt_ output fields. The credential fields are left untouched.
        /// </summary>
        private void ademe_vider_champs()
        {
            Txt_num_ademe_v2 = "";
            Txt_QR_code = "";
            Txt_historique_ADEME_envoie_XML = "";
            Txt_historique_ADEME_details = "";
            Txt_XML_a_Envoyer = "";
        }

        private void ADEME_Envoie_complet(ref string _Txt_XML_Envoye, ref string _Txt_historique_ADEME_details, Boolean pas_de_tread, string Txt_avancement = "")
        {


            
        }


        
    }
}
