using Torlavo.Control_Vblend;
using System.Diagnostics;
using System.Runtime.CompilerServices;
using System.Windows.Forms;

namespace Torlavo.Virtualisation
{
    [global::Microsoft.VisualBasic.CompilerServices.DesignerGenerated()]
    public partial class Frame_Avertissement_Fil_Rouge : Form
    {
        private System.ComponentModel.IContainer components;

        internal virtual DataGridViewTextBoxColumn IDDataGridViewTextBoxColumn { [MethodImpl(MethodImplOptions.NoInlining)] get; [MethodImpl(MethodImplOptions.NoInlining | MethodImplOptions.Synchronized)] set; }
        internal virtual ToolTip ToolTip1 { [MethodImpl(MethodImplOptions.NoInlining)] get; [MethodImpl(MethodImplOptions.NoInlining | MethodImplOptions.Synchronized)] set; }
        internal virtual DataGridViewImageColumn DataGridViewImageColumn1 { [MethodImpl(MethodImplOptions.NoInlining)] get; [MethodImpl(MethodImplOptions.NoInlining | MethodImplOptions.Synchronized)] set; }
        internal virtual DataGridView DTGV_Liste_conclusions { [MethodImpl(MethodImplOptions.NoInlining)] get; [MethodImpl(MethodImplOptions.NoInlining | MethodImplOptions.Synchronized)] set; }
        internal virtual Label VLabel59 { [MethodImpl(MethodImplOptions.NoInlining)] get; [MethodImpl(MethodImplOptions.NoInlining | MethodImplOptions.Synchronized)] set; }
        internal virtual DataGridViewTextBoxColumn DTGV_Liste_Conclusions_Prestation { [MethodImpl(MethodImplOptions.NoInlining)] get; [MethodImpl(MethodImplOptions.NoInlining | MethodImplOptions.Synchronized)] set; }
        internal virtual DataGridViewCheckBoxColumn DTGV_Liste_Conclusions_Valider { [MethodImpl(MethodImplOptions.NoInlining)] get; [MethodImpl(MethodImplOptions.NoInlining | MethodImplOptions.Synchronized)] set; }
        internal virtual DataGridViewTextBoxColumn DTGV_Liste_Conclusions_Niveau_Erreur { [MethodImpl(MethodImplOptions.NoInlining)] get; [MethodImpl(MethodImplOptions.NoInlining | MethodImplOptions.Synchronized)] set; }
        internal virtual DataGridViewTextBoxColumn DTGV_Liste_Conclusions_Txt_Manuel { [MethodImpl(MethodImplOptions.NoInlining)] get; [MethodImpl(MethodImplOptions.NoInlining | MethodImplOptions.Synchronized)] set; }

        [DebuggerNonUserCode()]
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

        [DebuggerStepThrough()]
        private void InitializeComponent()
        {
            components = new System.ComponentModel.Container();
            IDDataGridViewTextBoxColumn = new DataGridViewTextBoxColumn();
            ToolTip1 = new ToolTip(components);
            DataGridViewImageColumn1 = new DataGridViewImageColumn();
            DTGV_Liste_conclusions = new DataGridView();
            VLabel59 = new Label();
            DTGV_Liste_Conclusions_Prestation = new DataGridViewTextBoxColumn();
            DTGV_Liste_Conclusions_Valider = new DataGridViewCheckBoxColumn();
            DTGV_Liste_Conclusions_Niveau_Erreur = new DataGridViewTextBoxColumn();
            DTGV_Liste_Conclusions_Txt_Manuel = new DataGridViewTextBoxColumn();
            ((System.ComponentModel.ISupportInitialize)DTGV_Liste_conclusions).BeginInit();
            SuspendLayout();

            DTGV_Liste_conclusions.Columns.AddRange(new DataGridViewColumn[]
            {
                DTGV_Liste_Conclusions_Prestation,
                DTGV_Liste_Conclusions_Valider,
                DTGV_Liste_Conclusions_Niveau_Erreur,
                DTGV_Liste_Conclusions_Txt_Manuel
            });
            DTGV_Liste_conclusions.Name = "DTGV_Liste_conclusions";
            DTGV_Liste_Conclusions_Prestation.Name = "DTGV_Liste_Conclusions_Prestation";
            DTGV_Liste_Conclusions_Valider.Name = "DTGV_Liste_Conclusions_Valider";
            DTGV_Liste_Conclusions_Niveau_Erreur.Name = "DTGV_Liste_Conclusions_Niveau_Erreur";
            DTGV_Liste_Conclusions_Txt_Manuel.Name = "DTGV_Liste_Conclusions_Txt_Manuel";
            VLabel59.Name = "VLabel59";

            Controls.Add(DTGV_Liste_conclusions);
            Controls.Add(VLabel59);
            Name = "Frame_Avertissement_Fil_Rouge";
            Load += OnLoadFramePrint;
            Resize += Frame_Avertissement_Fil_Rouge_Resize;
            ((System.ComponentModel.ISupportInitialize)DTGV_Liste_conclusions).EndInit();
            ResumeLayout(false);
        }
    }
}
