using Microsoft.VisualBasic.CompilerServices;
using System;
using System.Diagnostics;
using System.Windows.Forms;

namespace Torlavo.Fonction_LDiag
{
    [global::Microsoft.VisualBasic.CompilerServices.DesignerGenerated()]
    public class Frm_Invisible : System.Windows.Forms.Form
    {

        //Form remplace l'originale pour gerer le Dispose
        [global::System.Diagnostics.DebuggerNonUserCode()]
        protected override void Dispose(bool disposing)
        {
            // components is null until InitializeComponent has run, so this check avoids a
            // NullReferenceException during early disposal.
            if (this.components != null)
            {
                components.Dispose();
            }
            // The base class is always disposed, even when there is no container, so the window
            // handle is released.
            base.Dispose(disposing);
        }

        //Requise par le Concepteur Windows Form
        private System.ComponentModel.IContainer components;

        //REMARQUE : la procédure suivante est requise par le Concepteur Windows Form
        //Elle peut être modifiée en utilisant le Concepteur Windows Form.  
        //Ne la modifiez pas en utilisant l'éditeur de code.
        [global::System.Diagnostics.DebuggerStepThrough()]
        private void InitializeComponent()
        {
            components = new System.ComponentModel.Container();
        }

        /// <summary>
        /// Callers reach Label1 after construction, for example to set its Tag before calling Show.
        /// </summary>
        internal virtual System.Windows.Forms.Label Label1 { get; set; } = new System.Windows.Forms.Label();

        private bool _Option_fermer_logiciel;

        public Frm_Invisible(string Nom_fenetre, bool Option_fermer_logiciel)
    :base()
        {
           
        }

        private void Frm_Invisible_Load(object sender, EventArgs e)
        {

        }

        private void Frm_Invisible_Closing(object sender, System.ComponentModel.CancelEventArgs e)
        {

        }
    }
}
