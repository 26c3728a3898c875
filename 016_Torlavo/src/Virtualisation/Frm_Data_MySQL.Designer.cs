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
            // The window's controls: the server's address, port, user, password and base, the SSL mode,
            // and the two buttons.
            Label1 = new global::System.Windows.Forms.Label { Name = "Label1", Text = "Serveur", Location = new global::System.Drawing.Point(12, 15), AutoSize = true };
            Label2 = new global::System.Windows.Forms.Label { Name = "Label2", Text = "Port", Location = new global::System.Drawing.Point(12, 45), AutoSize = true };
            Label3 = new global::System.Windows.Forms.Label { Name = "Label3", Text = "Identifiant", Location = new global::System.Drawing.Point(12, 75), AutoSize = true };
            Label4 = new global::System.Windows.Forms.Label { Name = "Label4", Text = "Mot de passe", Location = new global::System.Drawing.Point(12, 105), AutoSize = true };
            Label5 = new global::System.Windows.Forms.Label { Name = "Label5", Text = "Base de données", Location = new global::System.Drawing.Point(12, 135), AutoSize = true };
            Txt_Host = new global::System.Windows.Forms.TextBox { Name = "Txt_Host", Location = new global::System.Drawing.Point(130, 12), Width = 200 };
            Txt_Port = new global::System.Windows.Forms.TextBox { Name = "Txt_Port", Location = new global::System.Drawing.Point(130, 42), Width = 200, Text = "3306" };
            Txt_Identifant = new global::System.Windows.Forms.TextBox { Name = "Txt_Identifant", Location = new global::System.Drawing.Point(130, 72), Width = 200 };
            Txt_Password = new global::System.Windows.Forms.TextBox { Name = "Txt_Password", Location = new global::System.Drawing.Point(130, 102), Width = 200, UseSystemPasswordChar = true };
            Txt_Base_de_donnee = new global::System.Windows.Forms.TextBox { Name = "Txt_Base_de_donnee", Location = new global::System.Drawing.Point(130, 132), Width = 200 };
            Txt_mysqlsslmode = new global::System.Windows.Forms.ComboBox { Name = "Txt_mysqlsslmode", Location = new global::System.Drawing.Point(130, 162), Width = 200 };
            Btn_Tester = new global::VIBlend.WinForms.Controls.vButton { Name = "Btn_Tester", Text = "Tester", Location = new global::System.Drawing.Point(130, 195), Width = 95 };
            BtnValider = new global::VIBlend.WinForms.Controls.vButton { Name = "BtnValider", Text = "Valider", Location = new global::System.Drawing.Point(235, 195), Width = 95 };
            Btn_Tester.Click += Btn_Tester_Click;
            BtnValider.Click += BtnValider_Click;
            Name = "Frm_Data_MySQL";
            Text = "Base de données MySQL";
            ClientSize = new global::System.Drawing.Size(345, 235);
            Controls.AddRange(new global::System.Windows.Forms.Control[] { Label1, Label2, Label3, Label4, Label5, Txt_Host, Txt_Port, Txt_Identifant, Txt_Password, Txt_Base_de_donnee, Txt_mysqlsslmode, Btn_Tester, BtnValider });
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
