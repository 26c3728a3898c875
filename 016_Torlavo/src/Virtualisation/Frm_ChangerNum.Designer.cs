using Microsoft.VisualBasic;
using Microsoft.VisualBasic.CompilerServices;
using System.Windows.Forms;

namespace Torlavo.Virtualisation
{
    [global::Microsoft.VisualBasic.CompilerServices.DesignerGenerated()]
    public partial class Frm_ChangerNum : global::System.Windows.Forms.Form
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

        internal virtual global::System.Windows.Forms.Label Label1 { get; set; }

        internal virtual global::System.Windows.Forms.TextBox tbNum { get; set; }

        internal virtual global::System.Windows.Forms.Panel Panel1 { get; set; }

        internal virtual global::System.Windows.Forms.Button btnOK { get; set; }

        internal virtual global::System.Windows.Forms.Label Label2 { get; set; }

        internal virtual global::System.Windows.Forms.Button btnGenererNum { get; set; }

        internal virtual global::System.Windows.Forms.Button btn_num_actuel { get; set; }
    }
}
