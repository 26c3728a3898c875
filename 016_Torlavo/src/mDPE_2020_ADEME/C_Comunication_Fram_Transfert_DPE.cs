/*
 * Gathers what a DPE transfer screen works with: text boxes for the ADEME number and for the two
 * history views, plus the QR-code label, each stored and returned as set. It also holds a
 * development-mode flag and declares the FinMessage and Message events.
 */
using Torlavo.Virtualisation;
using System.Windows.Forms;
using Microsoft.VisualBasic.CompilerServices;

namespace Torlavo.mDPE_2020_ADEME
{
    public partial class C_Comunication_Fram_Transfert_DPE
    {
        private event FinMessageEventHandler FinMessageEvent;
        public event FinMessageEventHandler FinMessage
        {
            add
            {
            }
            remove
            {
            }
        }

        private event MessageEventHandler MessageEvent;
        public event MessageEventHandler Message
        {
            add
            {
            }
            remove
            {
            }
        }

        /// <summary>
        /// Stored as given, with no check and no side effect. Envoyer_DPE_ADEME takes its own
        /// Mode_ademe_DEV argument, which chooses the API key, the bearer token and the base URL,
        /// so this value reaches a request only if a caller passes it there.
        /// </summary>
        private bool __Mode_ademe_DEV;
        public bool _Mode_ademe_DEV
        {
            get
            {
            			return __Mode_ademe_DEV;
            }
            set
            {
                __Mode_ademe_DEV = value;
            }
        }

        public bool AfficherMsg
        {
            get
            {
                return default(bool);
            }
            set
            {
            }
        }

        bool _AfficherMsg;
        bool[] _tblAfficherMsg;

        /// <summary>
        /// Envoyer_DPE_ADEME fills a string argument of the same name from the answer's
        /// "numero_dpe" value. It leaves that argument empty when no number comes back, and that
        /// empty result is also how the method decides the send failed.
        /// </summary>
        private TextBox _Txt_num_ademe_v2;
        public TextBox Txt_num_ademe_v2
        {
            get
            {
                return _Txt_num_ademe_v2;
            }
            set
            {
                _Txt_num_ademe_v2 = value;
            }
        }
        /// <summary>
        /// The send method's historique_ADEME_envoie_XML argument receives the XML file text before
        /// any request is made. It therefore holds the sent document even when the token request or
        /// the POST fails.
        /// </summary>
        private TextBox _Txt_historique_ADEME_envoie_XML;
        public TextBox Txt_historique_ADEME_envoie_XML
        {
            get
            {
                return _Txt_historique_ADEME_envoie_XML;
            }
            set
            {
                _Txt_historique_ADEME_envoie_XML = value;
            }
        }

        private TextBox _Txt_historique_ADEME_details;
        public TextBox Txt_historique_ADEME_details
        {
            get
            {
                return _Txt_historique_ADEME_details;
            }
            set
            {
                _Txt_historique_ADEME_details = value;
            }
        }

        private Panel _PnlMsg_envoie_ademe;
        public Panel PnlMsg_envoie_ademe
        {
            get
            {
                return default(Panel);
            }
            set
            {
            }
        }

        private VIBlend.WinForms.Controls.vButton _btn_ADEME_Envoie_complet;
        public VIBlend.WinForms.Controls.vButton btn_ADEME_Envoie_complet
        {
            get
            {
                return default(VIBlend.WinForms.Controls.vButton);
            }
            set
            {
            }
        }

        private Label _Lbl_DPE_QrCode;
        public Label Lbl_DPE_QrCode
        {
            get
            {
                return _Lbl_DPE_QrCode;
            }
            set
            {
                _Lbl_DPE_QrCode = value;
            }
        }

        private void SetAffMsg()
        {
            return;
        }

        /// <summary>
        /// Message Envoie
        /// </summary>
        private void Frm_Impression_Message()
        {
            return;
        }
        /// <summary>
        /// Message Envoie
        /// </summary>
        private void SetMasqMsg()
        {
            return;
        }
        /// <summary>
        /// Message envoie
        /// </summary>
        private void Frm_Impression_FinMessage()
        {
            return;
        }
    }

}
