using System.Runtime.CompilerServices;
using System.Windows.Forms;
using VIBlend.WinForms.Controls;

namespace Torlavo.Virtualisation
{
    [global::Microsoft.VisualBasic.CompilerServices.DesignerGenerated()]
    internal partial class Frm_Edition_Meteo : Form
    {
        private System.ComponentModel.IContainer components;

        [System.Diagnostics.DebuggerNonUserCode()]
        protected override void Dispose(bool disposing)
        {
            try
            {
                if (disposing && components != null)
                {
                    components.Dispose();
                }
            }
            finally
            {
                base.Dispose(disposing);
            }
        }
        [System.Diagnostics.DebuggerStepThrough()]
        private void InitializeComponent()
        {
            components = new System.ComponentModel.Container();
            Btn_Valider = new vButton();
            Cmb_temperature = new TextBox();
            Cmb_Meteo = new ComboBox();
            Label128 = new Label();
            Label127 = new Label();
            ButtonSeparateur = new vButton();
            Button7 = new vButton();
            Button4 = new vButton();
            Button0 = new vButton();
            Button1 = new vButton();
            Button9 = new vButton();
            Button6 = new vButton();
            Button3 = new vButton();
            Button8 = new vButton();
            Button5 = new vButton();
            Button2 = new vButton();
            ButtonSupp = new vButton();
            ButtonEff = new vButton();
            SuspendLayout();

            Btn_Valider.Click += Btn_Valider_lettre_Click;
            Cmb_temperature.KeyDown += Txt_Prochaine_lettre_KeyDown;
            Button7.Click += Button7_Click;
            ButtonSupp.Click += ButtonSupp_Click;
            ButtonEff.Click += ButtonEff_Click;

            Controls.AddRange(new Control[]
            {
                Btn_Valider, Cmb_temperature, Cmb_Meteo, Label128, Label127, ButtonSeparateur,
                Button7, Button4, Button0, Button1, Button9, Button6, Button3, Button8, Button5, Button2,
                ButtonSupp, ButtonEff
            });
            Name = "Frm_Edition_Meteo";
            Load += Frm_Meteo_Load;
            ResumeLayout(false);
            PerformLayout();
        }
        internal virtual vButton Btn_Valider { [MethodImpl(MethodImplOptions.NoInlining)] get; [MethodImpl(MethodImplOptions.NoInlining | MethodImplOptions.Synchronized)] set; }
        internal virtual TextBox Cmb_temperature { [MethodImpl(MethodImplOptions.NoInlining)] get; [MethodImpl(MethodImplOptions.NoInlining | MethodImplOptions.Synchronized)] set; }
        internal virtual ComboBox Cmb_Meteo { [MethodImpl(MethodImplOptions.NoInlining)] get; [MethodImpl(MethodImplOptions.NoInlining | MethodImplOptions.Synchronized)] set; }
        internal virtual Label Label128 { [MethodImpl(MethodImplOptions.NoInlining)] get; [MethodImpl(MethodImplOptions.NoInlining | MethodImplOptions.Synchronized)] set; }
        internal virtual Label Label127 { [MethodImpl(MethodImplOptions.NoInlining)] get; [MethodImpl(MethodImplOptions.NoInlining | MethodImplOptions.Synchronized)] set; }
        internal virtual vButton ButtonSeparateur { [MethodImpl(MethodImplOptions.NoInlining)] get; [MethodImpl(MethodImplOptions.NoInlining | MethodImplOptions.Synchronized)] set; }
        internal virtual vButton Button7 { [MethodImpl(MethodImplOptions.NoInlining)] get; [MethodImpl(MethodImplOptions.NoInlining | MethodImplOptions.Synchronized)] set; }
        internal virtual vButton Button4 { [MethodImpl(MethodImplOptions.NoInlining)] get; [MethodImpl(MethodImplOptions.NoInlining | MethodImplOptions.Synchronized)] set; }
        internal virtual vButton Button0 { [MethodImpl(MethodImplOptions.NoInlining)] get; [MethodImpl(MethodImplOptions.NoInlining | MethodImplOptions.Synchronized)] set; }
        internal virtual vButton Button1 { [MethodImpl(MethodImplOptions.NoInlining)] get; [MethodImpl(MethodImplOptions.NoInlining | MethodImplOptions.Synchronized)] set; }
        internal virtual vButton Button9 { [MethodImpl(MethodImplOptions.NoInlining)] get; [MethodImpl(MethodImplOptions.NoInlining | MethodImplOptions.Synchronized)] set; }
        internal virtual vButton Button6 { [MethodImpl(MethodImplOptions.NoInlining)] get; [MethodImpl(MethodImplOptions.NoInlining | MethodImplOptions.Synchronized)] set; }
        internal virtual vButton Button3 { [MethodImpl(MethodImplOptions.NoInlining)] get; [MethodImpl(MethodImplOptions.NoInlining | MethodImplOptions.Synchronized)] set; }
        internal virtual vButton Button8 { [MethodImpl(MethodImplOptions.NoInlining)] get; [MethodImpl(MethodImplOptions.NoInlining | MethodImplOptions.Synchronized)] set; }
        internal virtual vButton Button5 { [MethodImpl(MethodImplOptions.NoInlining)] get; [MethodImpl(MethodImplOptions.NoInlining | MethodImplOptions.Synchronized)] set; }
        internal virtual vButton Button2 { [MethodImpl(MethodImplOptions.NoInlining)] get; [MethodImpl(MethodImplOptions.NoInlining | MethodImplOptions.Synchronized)] set; }
        internal virtual vButton ButtonSupp { [MethodImpl(MethodImplOptions.NoInlining)] get; [MethodImpl(MethodImplOptions.NoInlining | MethodImplOptions.Synchronized)] set; }
        internal virtual vButton ButtonEff { [MethodImpl(MethodImplOptions.NoInlining)] get; [MethodImpl(MethodImplOptions.NoInlining | MethodImplOptions.Synchronized)] set; }
    }
}
