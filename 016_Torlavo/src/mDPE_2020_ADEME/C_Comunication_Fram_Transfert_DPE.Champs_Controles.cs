// The fields and controls of C_Comunication_Fram_Transfert_DPE (the frame that shows a DPE transmission to the
// ADEME) that C_Comunication_Fram_Transfert_DPE.cs and Ctrltransmission use; the constructor creates the controls.
using System.Windows.Forms;

namespace Torlavo.mDPE_2020_ADEME
{
    public delegate void FinMessageEventHandler();

    public delegate void MessageEventHandler();

    public partial class C_Comunication_Fram_Transfert_DPE : UserControl
    {
        /// <summary>The window that holds this frame.</summary>
        public Form cfenetreparent;

        /// <summary>True while a transmission runs.</summary>
        public bool UetatDesActions;

        /// <summary>True when the ADEME's status, message and code are to be shown.</summary>
        public bool type_affichage_erreur_ADEME;

        public string ADEME_Status = "", ADEME_Message = "", ADEME_Code = "";

        public string DPE_Num = "", DPE_Qrcode = "";

        public string RECUP_Settings_Etude = "", RECUP_Settings_Parcelle = "", RECUP_Settings_BatimentCollectif = "",
            RECUP_Settings_Logement = "", RECUP_Settings_NomAffaire = "", RECUP_Settings_NomFichierEtude = "";

        public Label Label24, Label25, Label27, Label28, Label29, Label56, Label57;

        public C_Comunication_Fram_Transfert_DPE()
        {
            Label24 = new Label(); Label25 = new Label(); Label27 = new Label(); Label28 = new Label();
            Label29 = new Label(); Label56 = new Label(); Label57 = new Label();
            Txt_num_ademe_v2 = new TextBox();
            Txt_historique_ADEME_envoie_XML = new TextBox { Multiline = true, Visible = false };
            Txt_historique_ADEME_details = new TextBox { Multiline = true, Visible = false };
            Lbl_DPE_QrCode = new Label();
        }
    }

    /// <summary>
    /// The frame as a layer laid over its window while a transmission runs; Action_terminee takes it
    /// away once the transmission ends or is cancelled.
    /// </summary>
    public class TransparenceCarillon : C_Comunication_Fram_Transfert_DPE
    {
        public void Action_terminee()
        {
            UetatDesActions = false;
            Visible = false;
        }
    }

    /// <summary>The window of a transmission to the ADEME (its command-line form is C_Command_line_sent).</summary>
    public class Frm_DPE_Envoie_ADEME : Form
    {
    }
}
