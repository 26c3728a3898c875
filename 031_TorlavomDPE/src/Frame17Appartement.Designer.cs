using System.Diagnostics;
using System.Windows.Forms;

namespace Torlavo.mDPE
{
    [global::Microsoft.VisualBasic.CompilerServices.DesignerGenerated()]
    internal partial class Frame17Appartement : Form
    {
        private System.ComponentModel.IContainer components;

        [DebuggerNonUserCode()]
        protected override void Dispose(bool disposing)
        {
        }

        // REMARQUE : la procédure suivante est requise par le Concepteur Windows Form
        // Elle peut être modifiée en utilisant le Concepteur Windows Form.  
        // Ne la modifiez pas en utilisant l'éditeur de code.
        [global::System.Diagnostics.DebuggerStepThrough()]
        private void InitializeComponent()
        {
        }

        internal virtual VIBlend.WinForms.Controls.vButton btn_Enregistrer { get; set; }

        internal virtual VIBlend.WinForms.Controls.vButton Btn_initialiser { get; set; }

        internal virtual Label Label1 { get; set; }

        internal virtual TextBox txt_mur { get; set; }

        internal virtual Label Label2 { get; set; }

        internal virtual TextBox txt_plafond { get; set; }

        internal virtual Label Label3 { get; set; }

        internal virtual TextBox txt_plancher { get; set; }

        internal virtual Label Label4 { get; set; }

        internal virtual TextBox txt_menuiseries { get; set; }

        internal virtual Label Label5 { get; set; }

        internal virtual TextBox txt_chauffage { get; set; }

        internal virtual Label Label6 { get; set; }

        internal virtual TextBox txt_ecs { get; set; }

        internal virtual Label Label7 { get; set; }

        internal virtual TextBox txt_climatisation { get; set; }

        internal virtual Label Label8 { get; set; }

        internal virtual TextBox Txt_resume { get; set; }

        internal virtual Label Label9 { get; set; }

        internal virtual TextBox Txt_lots { get; set; }

        internal virtual VIBlend.WinForms.Controls.vButton Btn_initialiser_dernier { get; set; }
    }
}
