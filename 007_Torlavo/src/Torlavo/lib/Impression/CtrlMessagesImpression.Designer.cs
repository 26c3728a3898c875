using System.Runtime.CompilerServices;

namespace Torlavo.lib.Impression;

internal partial class CtrlMessagesImpression : System.Windows.Forms.UserControl
{

    // UserControl remplace Dispose pour nettoyer la liste des composants.
    [System.Diagnostics.DebuggerNonUserCode()]
    protected override void Dispose(bool disposing)
    {
        try
        {
            if (disposing && components is object)
            {
                components.Dispose();
            }
        }
        finally
        {
            base.Dispose(disposing);
        }
    }

    // Requise par le Concepteur Windows Form
    private System.ComponentModel.IContainer components;

    // REMARQUE : la procédure suivante est requise par le Concepteur Windows Form
    // Elle peut être modifiée en utilisant le Concepteur Windows Form.  
    // Ne la modifiez pas en utilisant l'éditeur de code.
    [System.Diagnostics.DebuggerStepThrough()]
    private void InitializeComponent()
    {
        components = new System.ComponentModel.Container();
        System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(CtrlMessagesImpression));
        BtnAnnuler = new System.Windows.Forms.Button();
        LblNomRapport = new System.Windows.Forms.Label();
        Btn_afficherWord = new System.Windows.Forms.Button();
        lbl_avancement = new System.Windows.Forms.Label();
        VCircularProgressBar1 = new VIBlend.WinForms.Controls.vCircularProgressBar();
        BtnAnnuler_grand = new System.Windows.Forms.Button();
        SuspendLayout();
        LblNomRapport.SetBounds(10, 10, 330, 20);
        VCircularProgressBar1.SetBounds(10, 40, 330, 24);
        lbl_avancement.SetBounds(10, 72, 330, 20);
        BtnAnnuler.SetBounds(10, 100, 160, 28);
        BtnAnnuler.Text = "Annuler";
        BtnAnnuler.Click += BtnAnnuler_Click;
        Btn_afficherWord.SetBounds(180, 100, 160, 28);
        Btn_afficherWord.Text = "Afficher";
        Controls.AddRange(new System.Windows.Forms.Control[] { LblNomRapport, VCircularProgressBar1, lbl_avancement, BtnAnnuler, Btn_afficherWord });
        Name = "CtrlMessagesImpression";
        Size = new System.Drawing.Size(350, 140);
        ResumeLayout(false);
    }

    [AccessedThroughProperty("BtnAnnuler")]
    private System.Windows.Forms.Button _BtnAnnuler;

    internal virtual System.Windows.Forms.Button BtnAnnuler
    {
        get
        {
            return _BtnAnnuler;
        }

        [MethodImpl(MethodImplOptions.Synchronized)]
        set
        {
            _BtnAnnuler = value;
        }
    }

    [AccessedThroughProperty("LblNomRapport")]
    private System.Windows.Forms.Label _LblNomRapport;

    internal virtual System.Windows.Forms.Label LblNomRapport
    {
        get
        {
            return _LblNomRapport;
        }

        [MethodImpl(MethodImplOptions.Synchronized)]
        set
        {
            if (_LblNomRapport != null)
            {
                _LblNomRapport.TextChanged -= LblNomRapport_TextChanged;
            }

            _LblNomRapport = value;
            if (_LblNomRapport != null)
            {
                _LblNomRapport.TextChanged += LblNomRapport_TextChanged;
            }
        }
    }

    [AccessedThroughProperty("Btn_afficherWord")]
    private System.Windows.Forms.Button _Btn_afficherWord;

    internal virtual System.Windows.Forms.Button Btn_afficherWord
    {
        get
        {
            return _Btn_afficherWord;
        }

        [MethodImpl(MethodImplOptions.Synchronized)]
        set
        {
            if (_Btn_afficherWord != null)
            {
                _Btn_afficherWord.Click -= Btn_afficherWord_Click;
            }

            _Btn_afficherWord = value;
            if (_Btn_afficherWord != null)
            {
                _Btn_afficherWord.Click += Btn_afficherWord_Click;
            }
        }
    }

    [AccessedThroughProperty("lbl_avancement")]
    private System.Windows.Forms.Label _lbl_avancement;

    internal virtual System.Windows.Forms.Label lbl_avancement
    {
        get
        {
            return _lbl_avancement;
        }

        [MethodImpl(MethodImplOptions.Synchronized)]
        set
        {
            _lbl_avancement = value;
        }
    }

    [AccessedThroughProperty("VCircularProgressBar1")]
    private VIBlend.WinForms.Controls.vCircularProgressBar _VCircularProgressBar1;

    internal virtual VIBlend.WinForms.Controls.vCircularProgressBar VCircularProgressBar1
    {
        get
        {
            return _VCircularProgressBar1;
        }

        [MethodImpl(MethodImplOptions.Synchronized)]
        set
        {
            if (_VCircularProgressBar1 != null)
            {
                _VCircularProgressBar1.ValueChanged -= VCircularProgressBar1_ValueChanged;
            }

            _VCircularProgressBar1 = value;
            if (_VCircularProgressBar1 != null)
            {
                _VCircularProgressBar1.ValueChanged += VCircularProgressBar1_ValueChanged;
            }
        }
    }

    [AccessedThroughProperty("BtnAnnuler_grand")]
    private System.Windows.Forms.Button _BtnAnnuler_grand;

    internal virtual System.Windows.Forms.Button BtnAnnuler_grand
    {
        get
        {
            return _BtnAnnuler_grand;
        }

        [MethodImpl(MethodImplOptions.Synchronized)]
        set
        {
            _BtnAnnuler_grand = value;
        }
    }
}
