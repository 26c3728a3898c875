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
