using Microsoft.VisualBasic.CompilerServices;
using System.Runtime.CompilerServices;
using System.Windows.Forms;
using static Torlavo.Fonction_Communes.C_Traduction;

namespace Torlavo.Odm
{
    [DesignerGenerated()]
    internal partial class Frm_Gestion_Operateurs : System.Windows.Forms.Form
    {
        private System.ComponentModel.IContainer components;

        //Form remplace la méthode Dispose pour nettoyer la liste des composants.
        [System.Diagnostics.DebuggerNonUserCode()]
        protected override void Dispose(bool disposing)
        {
            try
            {
                if (disposing && components != null)
                    components.Dispose();
            }
            finally
            {
                base.Dispose(disposing);
            }
        }

        [System.Diagnostics.DebuggerStepThrough()]
        private void InitializeComponent()
        {
            this.DTGV_Operateurs_Bdd = new System.Windows.Forms.DataGridView();
            this.DTGV_Operateurs_Bdd_Initiales = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.DTGV_Operateurs_Bdd_Nom = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.DTGV_Operateurs_Bdd_Pourcentage = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.Btn_ToutAjouter = new VIBlend.WinForms.Controls.vButton();
            this.Label1 = new System.Windows.Forms.Label();
            this.Lbl_total_pourcenatge = new System.Windows.Forms.Label();
            this.SuspendLayout();
            this.DTGV_Operateurs_Bdd_Initiales.Name = "DTGV_Operateurs_Bdd_Initiales";
            this.DTGV_Operateurs_Bdd_Initiales.HeaderText = "Initiales";
            this.DTGV_Operateurs_Bdd_Initiales.ReadOnly = true;
            this.DTGV_Operateurs_Bdd_Nom.Name = "DTGV_Operateurs_Bdd_Nom";
            this.DTGV_Operateurs_Bdd_Nom.HeaderText = "Nom";
            this.DTGV_Operateurs_Bdd_Nom.ReadOnly = true;
            this.DTGV_Operateurs_Bdd_Nom.Width = 250;
            this.DTGV_Operateurs_Bdd_Pourcentage.Name = "DTGV_Operateurs_Bdd_Pourcentage";
            this.DTGV_Operateurs_Bdd_Pourcentage.HeaderText = "%";
            this.DTGV_Operateurs_Bdd.Name = "DTGV_Operateurs_Bdd";
            this.DTGV_Operateurs_Bdd.AllowUserToAddRows = false;
            this.DTGV_Operateurs_Bdd.Location = new System.Drawing.Point(12, 12);
            this.DTGV_Operateurs_Bdd.Size = new System.Drawing.Size(500, 250);
            this.DTGV_Operateurs_Bdd.Columns.AddRange(new System.Windows.Forms.DataGridViewColumn[] { this.DTGV_Operateurs_Bdd_Initiales, this.DTGV_Operateurs_Bdd_Nom, this.DTGV_Operateurs_Bdd_Pourcentage });
            this.Btn_ToutAjouter.Name = "Btn_ToutAjouter";
            this.Btn_ToutAjouter.Text = "Tout ajouter";
            this.Btn_ToutAjouter.Location = new System.Drawing.Point(12, 270);
            this.Btn_ToutAjouter.Size = new System.Drawing.Size(120, 25);
            this.Label1.Name = "Label1";
            this.Label1.Text = "Total :";
            this.Label1.Location = new System.Drawing.Point(360, 275);
            this.Label1.Size = new System.Drawing.Size(60, 20);
            this.Lbl_total_pourcenatge.Name = "Lbl_total_pourcenatge";
            this.Lbl_total_pourcenatge.Location = new System.Drawing.Point(420, 275);
            this.Lbl_total_pourcenatge.Size = new System.Drawing.Size(90, 20);
            this.ClientSize = new System.Drawing.Size(524, 305);
            this.Controls.AddRange(new System.Windows.Forms.Control[] { this.DTGV_Operateurs_Bdd, this.Btn_ToutAjouter, this.Label1, this.Lbl_total_pourcenatge });
            this.Name = "Frm_Gestion_Operateurs";
            this.Text = "Opérateurs";
            this.ResumeLayout(false);
        }

        internal virtual System.Windows.Forms.DataGridView DTGV_Operateurs_Bdd
        {
            get;
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
            set;
        }

        internal virtual VIBlend.WinForms.Controls.vButton Btn_ToutAjouter
        {
            get;
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
            set;
        }

        internal virtual System.Windows.Forms.DataGridViewTextBoxColumn DTGV_Operateurs_Bdd_Initiales
        {
            get;
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
            set;
        }

        internal virtual System.Windows.Forms.DataGridViewTextBoxColumn DTGV_Operateurs_Bdd_Nom
        {
            get;
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
            set;
        }

        internal virtual System.Windows.Forms.DataGridViewTextBoxColumn DTGV_Operateurs_Bdd_Pourcentage
        {
            get;
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
            set;
        }
        internal virtual System.Windows.Forms.Label Label1
        {
            get;
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
            set;
        }
        internal virtual System.Windows.Forms.Label Lbl_total_pourcenatge
        {
            get;
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
            set;
        }
    }
}
