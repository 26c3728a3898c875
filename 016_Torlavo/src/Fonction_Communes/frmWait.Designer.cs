using Microsoft.VisualBasic;
using Microsoft.VisualBasic.CompilerServices;
using Serilog;
using System.ComponentModel;
using System.Diagnostics;
using System.Runtime.CompilerServices;
using System.Windows.Forms;
using VIBlend.WinForms.Controls;

namespace Torlavo.Fonction_Communes
{
    [DesignerGenerated()]
    public class frmWait : Form
    {
        // Form remplace la méthode Dispose pour nettoyer la liste des composants.
        [DebuggerNonUserCode()]
        protected override void Dispose(bool disposing)
        {
            if (disposing && components != null)
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        // Requise par le Concepteur Windows Form
        private System.ComponentModel.IContainer components;

        // REMARQUE : la procédure suivante est requise par le Concepteur Windows Form
        // Elle peut être modifiée en utilisant le Concepteur Windows Form.  
        // Ne la modifiez pas en utilisant l'éditeur de code.
        [DebuggerStepThrough()]
        private void InitializeComponent()
        {
        }

        internal virtual Label LblAttente { get; set; }

        public virtual vCircularProgressBar VCircularProgressBar1 { get; set; }

        public frmWait()
        {
        }

        public bool Initialiser(ref Form __Fenetre_parent)
        {
            return true;
        }

        private Form _CurrentForm;
        public Form currentForm
        {
            get
            {
                return _CurrentForm;
            }
            set
            {
                _CurrentForm = value;
            }
        }
    }
}
