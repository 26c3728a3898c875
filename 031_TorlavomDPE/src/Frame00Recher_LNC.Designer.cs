using System.Diagnostics;
using System.Windows.Forms;

namespace Torlavo.mDPE
{
    [Microsoft.VisualBasic.CompilerServices.DesignerGenerated()]
    internal partial class Frame00Recher_LNC : System.Windows.Forms.Form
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

        // REMARQUE : la procédure suivante est requise par le Concepteur Windows Form
        // Elle peut être modifiée en utilisant le Concepteur Windows Form.  
        // Ne la modifiez pas en utilisant l'éditeur de code.
        [System.Diagnostics.DebuggerStepThrough()]
        private void InitializeComponent()
        {
            // The list of rooms and the button that selects one.
            components = new System.ComponentModel.Container();
            DtgvPiecesDescripM1 = new System.Windows.Forms.DataGridView { Name = "DtgvPiecesDescripM1", Location = new System.Drawing.Point(10, 10), Size = new System.Drawing.Size(360, 300), AllowUserToAddRows = false };
            DtgvPiecesDescripM1_Colpiece = new System.Windows.Forms.DataGridViewTextBoxColumn { Name = "DtgvPiecesDescripM1_Colpiece", HeaderText = "Local", AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill };
            Btn_selectionner = new System.Windows.Forms.Button { Name = "Btn_selectionner", Text = "Sélectionner", Location = new System.Drawing.Point(135, 320), Width = 110 };
            SuspendLayout();
            DtgvPiecesDescripM1.Columns.Add(DtgvPiecesDescripM1_Colpiece);
            DtgvPiecesDescripM1.CellContentClick += DTGV_Modeles_Admin_CellContentClick;
            DtgvPiecesDescripM1.CellDoubleClick += DtgvPiecesDescripM1_CellDoubleClick;
            Btn_selectionner.Click += Btn_selectionner_Click;
            Controls.Add(DtgvPiecesDescripM1);
            Controls.Add(Btn_selectionner);
            ClientSize = new System.Drawing.Size(380, 360);
            Name = "Frame00Recher_LNC";
            Load += Input_texte_Liste_of_String_in_DTGV_Load;
            ResumeLayout(false);
        }
        internal virtual System.Windows.Forms.DataGridView DtgvPiecesDescripM1 { get; set; }

        internal virtual System.Windows.Forms.Button Btn_selectionner { get; set; }

        internal virtual System.Windows.Forms.DataGridViewTextBoxColumn DtgvPiecesDescripM1_Colpiece { get; set; }
    }
}
