/*
 * Defines a Visual Basic designer-style WinForms dialog built around a contact grid. The grid has
 * a check-box column plus text columns for provenance, e-mails, Rensanor id, extranet contact and
 * dossier. The dialog also has buttons to select, check all or check none, a loading label, and a
 * text box for additional e-mail addresses. The constructor receives a dossier object and the
 * caller's Rensanor id string by reference. Private fields hold a dossier and an id string, and a
 * public string list is declared for the e-mails to send. The control fields follow the VB
 * WithEvents layout: each underscored field is reached through a virtual property of the same name
 * without the underscore.
 */
using System;
using System.Collections.Generic;
using System.Diagnostics;
using System.Runtime.CompilerServices;
using System.Windows.Forms;
using Microsoft.VisualBasic;
using VIBlend.WinForms.Controls;
using static Torlavo.Fonction_Communes.C_Langues_Logiciel;

namespace Torlavo.Virtualisation
{
    [Microsoft.VisualBasic.CompilerServices.DesignerGenerated()]
    internal class Input_Ajouter_Contact_RENSANOR_V2 : Form
    {
        /// <summary>
        /// Container for components the designer creates that are not controls. It can stay null,
        /// which is why Dispose tests it before releasing it.
        /// </summary>
        private System.ComponentModel.IContainer components;
        /// <summary>
        /// AccessedThroughProperty tells tools and reflection that this field is reached through
        /// the named property. The same pattern repeats for every control and column field below.
        /// </summary>
        [AccessedThroughProperty("DTGV_Contacts")]
        private DataGridView _DTGV_Contacts;
        [AccessedThroughProperty("Btn_selectionner")]
        private Button _Btn_selectionner;
        [AccessedThroughProperty("Btn_checked_all")]
        private Button _Btn_checked_all;
        [AccessedThroughProperty("Btn_checked_none")]
        private Button _Btn_checked_none;
        [AccessedThroughProperty("Lbl_Chargement_en_cours")]
        private Label _Lbl_Chargement_en_cours;
        [AccessedThroughProperty("Label1")]
        private Label _Label1;
        [AccessedThroughProperty("Txt_Mails_Complementaires")]
        private TextBox _Txt_Mails_Complementaires;
        /// <summary>
        /// Grid column fields. There is one check-box column for ticking a contact, then five text
        /// columns: provenance, e-mails, Rensanor id, extranet contact and dossier.
        /// </summary>
        [AccessedThroughProperty("DTGV_Contacts_ColChk")]
        private DataGridViewCheckBoxColumn _DTGV_Contacts_ColChk;
        [AccessedThroughProperty("DTGV_Contacts_Provenance")]
        private DataGridViewTextBoxColumn _DTGV_Contacts_Provenance;
        [AccessedThroughProperty("DTGV_Contacts_E_mails")]
        private DataGridViewTextBoxColumn _DTGV_Contacts_E_mails;
        [AccessedThroughProperty("DTGV_Contacts_Id_Rensanor")]
        private DataGridViewTextBoxColumn _DTGV_Contacts_Id_Rensanor;
        [AccessedThroughProperty("DTGV_Contacts_Contact_Extranet")]
        private DataGridViewTextBoxColumn _DTGV_Contacts_Contact_Extranet;
        [AccessedThroughProperty("DTGV_Contacts_Dossier")]
        private DataGridViewTextBoxColumn _DTGV_Contacts_Dossier;

        /// <summary>
        /// Disposes the components container, then releases the base form resources.
        /// </summary>
        [DebuggerNonUserCode]
        protected override void Dispose(bool disposing)
        {
            // The try/finally runs base.Dispose even when disposing the components container
            // throws, so the form's own handle and controls are still released.
            try
            {
                // Managed objects are touched only when disposing is true. On the finalizer path
                // it is false, and other managed objects may already be finalized. The null test
                // covers forms with no non-control components.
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

        /// <summary>
        /// DebuggerStepThrough makes the debugger step over this method instead of into it.
        /// </summary>
        [DebuggerStepThrough()]
        private void InitializeComponent()
        {
        }

        /// <summary>
        /// Virtual, so a derived form can override how the grid is read or replaced.
        /// </summary>
        internal virtual DataGridView DTGV_Contacts
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get
            {
                return null;
            }
            // Synchronized makes the setter lock on this form instance. Two threads therefore
            // cannot run this setter, or any other Synchronized setter of the form, at the same
            // time. The getters take no lock.
            [MethodImpl(MethodImplOptions.NoInlining | MethodImplOptions.Synchronized)]
            set
            {
            }
        }

        internal virtual Button Btn_selectionner
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get
            {
                return null;
            }
            [MethodImpl(MethodImplOptions.NoInlining | MethodImplOptions.Synchronized)]
            set
            {
            }
        }

        internal virtual Button Btn_checked_all
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get
            {
                return null;
            }
            [MethodImpl(MethodImplOptions.NoInlining | MethodImplOptions.Synchronized)]
            set
            {
            }
        }

        internal virtual Button Btn_checked_none
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get
            {
                return null;
            }
            [MethodImpl(MethodImplOptions.NoInlining | MethodImplOptions.Synchronized)]
            set
            {
            }
        }

        internal virtual Label Lbl_Chargement_en_cours
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get
            {
                return null;
            }
            [MethodImpl(MethodImplOptions.NoInlining | MethodImplOptions.Synchronized)]
            set
            {
            }
        }

        /// <summary>
        /// Label1 keeps its designer default name, so its role comes from where it sits on the form
        /// rather than from its name.
        /// </summary>
        internal virtual Label Label1
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get
            {
                return null;
            }
            [MethodImpl(MethodImplOptions.NoInlining | MethodImplOptions.Synchronized)]
            set
            {
            }
        }

        /// <summary>
        /// Text box for additional e-mail addresses, separate from those listed in the grid.
        /// </summary>
        internal virtual TextBox Txt_Mails_Complementaires
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get
            {
                return null;
            }
            [MethodImpl(MethodImplOptions.NoInlining | MethodImplOptions.Synchronized)]
            set
            {
            }
        }

        internal virtual DataGridViewCheckBoxColumn DTGV_Contacts_ColChk
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get
            {
                return null;
            }
            [MethodImpl(MethodImplOptions.NoInlining | MethodImplOptions.Synchronized)]
            set
            {
            }
        }

        internal virtual DataGridViewTextBoxColumn DTGV_Contacts_Provenance
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get
            {
                return null;
            }
            [MethodImpl(MethodImplOptions.NoInlining | MethodImplOptions.Synchronized)]
            set
            {
            }
        }

        internal virtual DataGridViewTextBoxColumn DTGV_Contacts_E_mails
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get
            {
                return null;
            }
            [MethodImpl(MethodImplOptions.NoInlining | MethodImplOptions.Synchronized)]
            set
            {
            }
        }

        internal virtual DataGridViewTextBoxColumn DTGV_Contacts_Id_Rensanor
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get
            {
                return null;
            }
            [MethodImpl(MethodImplOptions.NoInlining | MethodImplOptions.Synchronized)]
            set
            {
            }
        }

        internal virtual DataGridViewTextBoxColumn DTGV_Contacts_Contact_Extranet
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get
            {
                return null;
            }
            [MethodImpl(MethodImplOptions.NoInlining | MethodImplOptions.Synchronized)]
            set
            {
            }
        }

        internal virtual DataGridViewTextBoxColumn DTGV_Contacts_Dossier
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get
            {
                return null;
            }
            [MethodImpl(MethodImplOptions.NoInlining | MethodImplOptions.Synchronized)]
            set
            {
            }
        }

        /// <summary>
        /// The Rensanor id is a ref parameter, so any assignment to it inside the constructor is
        /// visible in the caller's variable once the dialog object is built.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        public Input_Ajouter_Contact_RENSANOR_V2(C__Dossier __C__Dossier, ref string __Txt_Id_Rensanor)
        {
        }

        /// <summary>
        /// Receives the language object imported from C_Langues_Logiciel, which is used to
        /// translate the dialog.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        public void Traduction(C_Langue_Logiciel _Langue)
        {
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        private void Charger_Formulaire()
        {
        }

        /// <summary>
        /// The FormClosingEventArgs lets a handler set Cancel to true to keep the dialog open, and
        /// its CloseReason tells whether the user or the code closed it.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        private void Input_FormClosing(object sender, FormClosingEventArgs e)
        {
        }

        /// <summary>
        /// Handler signatures for a grid's CellContentClick, CellClick, MouseClick and KeyUp
        /// events. The CellClick, MouseClick and KeyUp handlers share a single name prefix, which
        /// differs from the grid field names declared above.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        private void DTGV_Modeles_Admin_CellContentClick(object sender, DataGridViewCellEventArgs e)
        {
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        private void DtgvPiecesDescripM1_CellClick(object sender, DataGridViewCellEventArgs e)
        {
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        private void DtgvPiecesDescripM1_MouseClick(object sender, MouseEventArgs e)
        {
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        private void DtgvPiecesDescripM1_KeyUp(object sender, KeyEventArgs e)
        {
        }

        /// <summary>
        /// The pair of handlers for the check-all and check-none buttons, which act on the
        /// check-box column.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        private void Btn_checked_all_Click(object sender, EventArgs e)
        {
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        private void Btn_checked_none_Click(object sender, EventArgs e)
        {
        }

        /// <summary>
        /// Click handler for the selection button, the dialog's confirming action.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        private void Btn_selectionner_Click(object sender, EventArgs e)
        {
        }

        /// <summary>
        /// Load handler signature. Load fires once, before the form is first shown.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        private void Input_texte_Liste_of_String_in_DTGV_Load(object sender, EventArgs e)
        {
        }

        /// <summary>
        /// Public, mutable list, so code outside the dialog can read or replace it after the dialog
        /// is used.
        /// </summary>
        public List<string> liste_e_mails_a_envoyer_occasionnel;
        /// <summary>
        /// Private copies sit beside the constructor's parameters: one for the dossier and one for
        /// the Rensanor id string.
        /// </summary>
        private C__Dossier _C__Dossier;
        private string _Txt_Id_Rensanor;
    }
}
