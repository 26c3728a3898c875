namespace Torlavo.Viewer3D
{
    using Microsoft.VisualBasic.CompilerServices;

    [DesignerGenerated]
    internal class C_Viewer3D : System.Windows.Forms.Form
    {
        public C_Viewer3D()
        {
            InitializeComponent();
        }

        // Formulaire remplace le dispose pour nettoyer la liste des composants.
        [System.Diagnostics.DebuggerNonUserCode]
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

        // Requise par le Concepteur Windows Form
        System.ComponentModel.IContainer components;

        // REMARQUE : la procédure suivante est requise par le Concepteur Windows Form
        // Elle peut être modifiée en utilisant le Concepteur Windows Form.  
        // Ne la modifiez pas en utilisant l'éditeur de code.
        [System.Diagnostics.DebuggerStepThrough()]
        private void InitializeComponent()
        {
            SuspendLayout();
            // 
            // Viewer3D
            // 
            BackgroundImageLayout = System.Windows.Forms.ImageLayout.Tile;
            ClientSize = new System.Drawing.Size(882, 629);
            Cursor = System.Windows.Forms.Cursors.Default;
            ForeColor = System.Drawing.SystemColors.ControlText;
            Name = "Viewer3D";
            ResumeLayout(false);
        }
    }
}
