/*
 * A Windows Forms form whose constructor runs InitializeComponent and whose Dispose override
 * releases the components container before letting the base form dispose itself.
 */
using static Torlavo.Fonction_Communes.C_Langues_Logiciel;
using Microsoft.VisualBasic.CompilerServices;
using System;
using System.ComponentModel;
using System.Diagnostics;
using System.Runtime.CompilerServices;
using System.Windows.Forms;

namespace Torlavo.lib.Impression
{
    [DesignerGenerated]
    internal class Frm_Chargemement : Form
    {
        /// <summary>
        /// Holds designer-managed components and is disposed only when Dispose is called with
        /// disposing true and the container is not null.
        /// </summary>
        private IContainer components;

        /// <summary>
        /// The attribute links this backing field to the Label1 property declared below.
        /// </summary>
        [AccessedThroughProperty("Label1")]
        private Label _Label1;

        [MethodImpl(MethodImplOptions.NoInlining)]
        [DebuggerNonUserCode]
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
                // Running this in finally means the base form is still disposed even if disposing
                // the components throws.
                base.Dispose(disposing);
            }
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        [DebuggerStepThrough]
        private void InitializeComponent()
        {
        }

        internal virtual Label Label1
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get
            {
                return null;
            }
            [MethodImpl(MethodImplOptions.Synchronized | MethodImplOptions.NoInlining)]
            set
            {
            }
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        public Frm_Chargemement()
        {
            // Runs when the form is constructed, before any caller can use it.
            InitializeComponent();
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        private void Frm_Chargemement_Load(object sender, EventArgs e)
        {
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        public void Traduction(C_Langue_Logiciel _Langue)
        {
        }
    }
}
