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
        }

        // REMARQUE : la procédure suivante est requise par le Concepteur Windows Form
        // Elle peut être modifiée en utilisant le Concepteur Windows Form.  
        // Ne la modifiez pas en utilisant l'éditeur de code.
        [System.Diagnostics.DebuggerStepThrough()]
        private void InitializeComponent()
        {
        }
        internal virtual System.Windows.Forms.DataGridView DtgvPiecesDescripM1 { get; set; }

        internal virtual System.Windows.Forms.Button Btn_selectionner { get; set; }

        internal virtual System.Windows.Forms.DataGridViewTextBoxColumn DtgvPiecesDescripM1_Colpiece { get; set; }
    }
}
