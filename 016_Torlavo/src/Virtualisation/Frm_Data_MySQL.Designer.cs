namespace Torlavo.Virtualisation
{
    [global::Microsoft.VisualBasic.CompilerServices.DesignerGenerated()]
    public partial class Frm_Data_MySQL : global::System.Windows.Forms.Form
    {
        private global::System.ComponentModel.IContainer components;

        // Form remplace la méthode Dispose pour nettoyer la liste des composants.
        [global::System.Diagnostics.DebuggerNonUserCode()]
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

        // REMARQUE : la procédure suivante est requise par le Concepteur Windows Form
        // Elle peut être modifiée en utilisant le Concepteur Windows Form.  
        // Ne la modifiez pas en utilisant l'éditeur de code.
        [global::System.Diagnostics.DebuggerStepThrough()]
        private void InitializeComponent()
        {
        }

        internal virtual global::VIBlend.WinForms.Controls.vButton BtnValider { get; set; }

        internal virtual global::System.Windows.Forms.Label Label1 { get; set; }

        internal virtual global::System.Windows.Forms.Label Label2 { get; set; }

        internal virtual global::System.Windows.Forms.Label Label3 { get; set; }

        internal virtual global::System.Windows.Forms.Label Label4 { get; set; }

        internal virtual global::System.Windows.Forms.Label Label5 { get; set; }

        public virtual global::System.Windows.Forms.TextBox Txt_Base_de_donnee { get; set; }

        public virtual global::System.Windows.Forms.TextBox Txt_Host { get; set; }

        public virtual global::System.Windows.Forms.TextBox Txt_Identifant { get; set; }

        public virtual global::System.Windows.Forms.TextBox Txt_Password { get; set; }

        public virtual global::System.Windows.Forms.TextBox Txt_Port { get; set; }

        internal virtual global::VIBlend.WinForms.Controls.vButton Btn_Tester { get; set; }

        public virtual global::System.Windows.Forms.ComboBox Txt_mysqlsslmode { get; set; }
    }
}
