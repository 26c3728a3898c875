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
            if (disposing && components != null)
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        // REMARQUE : la procédure suivante est requise par le Concepteur Windows Form
        // Elle peut être modifiée en utilisant le Concepteur Windows Form.  
        // Ne la modifiez pas en utilisant l'éditeur de code.
        [global::System.Diagnostics.DebuggerStepThrough()]
        private void InitializeComponent()
        {
            // A label and a text box for each part of the apartment, then its three buttons.
            components = new System.ComponentModel.Container();
            SuspendLayout();
            Label1 = new Label { Name = "Label1", Text = "Murs", Location = new System.Drawing.Point(10, 10), AutoSize = true };
            txt_mur = new TextBox { Name = "txt_mur", Location = new System.Drawing.Point(130, 10), Width = 400 };
            Controls.Add(Label1);
            Controls.Add(txt_mur);
            Label2 = new Label { Name = "Label2", Text = "Plafonds", Location = new System.Drawing.Point(10, 40), AutoSize = true };
            txt_plafond = new TextBox { Name = "txt_plafond", Location = new System.Drawing.Point(130, 40), Width = 400 };
            Controls.Add(Label2);
            Controls.Add(txt_plafond);
            Label3 = new Label { Name = "Label3", Text = "Planchers", Location = new System.Drawing.Point(10, 70), AutoSize = true };
            txt_plancher = new TextBox { Name = "txt_plancher", Location = new System.Drawing.Point(130, 70), Width = 400 };
            Controls.Add(Label3);
            Controls.Add(txt_plancher);
            Label4 = new Label { Name = "Label4", Text = "Menuiseries", Location = new System.Drawing.Point(10, 100), AutoSize = true };
            txt_menuiseries = new TextBox { Name = "txt_menuiseries", Location = new System.Drawing.Point(130, 100), Width = 400 };
            Controls.Add(Label4);
            Controls.Add(txt_menuiseries);
            Label5 = new Label { Name = "Label5", Text = "Chauffage", Location = new System.Drawing.Point(10, 130), AutoSize = true };
            txt_chauffage = new TextBox { Name = "txt_chauffage", Location = new System.Drawing.Point(130, 130), Width = 400 };
            Controls.Add(Label5);
            Controls.Add(txt_chauffage);
            Label6 = new Label { Name = "Label6", Text = "ECS", Location = new System.Drawing.Point(10, 160), AutoSize = true };
            txt_ecs = new TextBox { Name = "txt_ecs", Location = new System.Drawing.Point(130, 160), Width = 400 };
            Controls.Add(Label6);
            Controls.Add(txt_ecs);
            Label7 = new Label { Name = "Label7", Text = "Climatisation", Location = new System.Drawing.Point(10, 190), AutoSize = true };
            txt_climatisation = new TextBox { Name = "txt_climatisation", Location = new System.Drawing.Point(130, 190), Width = 400 };
            Controls.Add(Label7);
            Controls.Add(txt_climatisation);
            Label8 = new Label { Name = "Label8", Text = "Résumé", Location = new System.Drawing.Point(10, 220), AutoSize = true };
            Txt_resume = new TextBox { Name = "Txt_resume", Location = new System.Drawing.Point(130, 220), Width = 400 };
            Controls.Add(Label8);
            Controls.Add(Txt_resume);
            Label9 = new Label { Name = "Label9", Text = "Lots", Location = new System.Drawing.Point(10, 250), AutoSize = true };
            Txt_lots = new TextBox { Name = "Txt_lots", Location = new System.Drawing.Point(130, 250), Width = 400 };
            Controls.Add(Label9);
            Controls.Add(Txt_lots);
            btn_Enregistrer = new VIBlend.WinForms.Controls.vButton { Name = "btn_Enregistrer", Text = "Enregistrer", Location = new System.Drawing.Point(10, 290), Width = 150 };
            btn_Enregistrer.Click += btn_Enregistrer_Click;
            Controls.Add(btn_Enregistrer);
            Btn_initialiser = new VIBlend.WinForms.Controls.vButton { Name = "Btn_initialiser", Text = "Initialiser", Location = new System.Drawing.Point(180, 290), Width = 150 };
            Btn_initialiser.Click += Btn_initialiser_Click;
            Controls.Add(Btn_initialiser);
            Btn_initialiser_dernier = new VIBlend.WinForms.Controls.vButton { Name = "Btn_initialiser_dernier", Text = "Reprendre le dernier", Location = new System.Drawing.Point(350, 290), Width = 150 };
            Btn_initialiser_dernier.Click += Btn_initialiser_dernier_Click;
            Controls.Add(Btn_initialiser_dernier);
            ClientSize = new System.Drawing.Size(550, 330);
            Name = "Frame17Appartement";
            Load += OnLoadFrame;
            FormClosing += Frame17Appartement_FormClosing;
            ResumeLayout(false);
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
