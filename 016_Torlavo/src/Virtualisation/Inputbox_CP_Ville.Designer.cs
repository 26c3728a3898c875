using System;
using System.Windows.Forms;

namespace Torlavo.Virtualisation
{
    
    
    /// <summary>
    /// Formulaire Input_CP_Ville
    /// </summary>
    [global::Microsoft.VisualBasic.CompilerServices.DesignerGenerated()]
    public partial class Inputbox_CP_Ville : global::System.Windows.Forms.Form
    {

        /// <summary>
        /// Méthode d'annulation appelée pour débarrasser la liste des composants.
        /// </summary>
        [global::System.Diagnostics.DebuggerNonUserCode()]
        protected override void Dispose(bool disposing)
        {
            if (disposing && components != null)
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        /// <summary>
        /// Méthode requise pour la prise en charge du concepteur - ne modifiez pas 
        /// le contenu de cette méthode avec l'éditeur de code.
        /// </summary>
        [global::System.Diagnostics.DebuggerStepThrough()]
        private void InitializeComponent()
        {
        }
        
        /// <summary>
        /// Variable nécessaire au concepteur.
        /// </summary>
        private System.ComponentModel.IContainer components;
        /// <summary>
        /// Propriété du contrôle DTGV_Villes
        /// </summary>
        private global::System.Windows.Forms.DataGridView _DTGV_Villes;

        internal virtual global::System.Windows.Forms.DataGridView DTGV_Villes
        {
            get
            {
                return _DTGV_Villes;
            }
            [global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
            set
            {
                DataGridViewCellEventHandler value2 = new DataGridViewCellEventHandler(DTGV_Villes_CellDoubleClick);
                var dTGV_Villes = _DTGV_Villes;
                if (dTGV_Villes != null)
                {
                    dTGV_Villes.CellDoubleClick -= value2;
                }

                _DTGV_Villes = value;
                dTGV_Villes = _DTGV_Villes;
                if (dTGV_Villes != null)
                {
                    dTGV_Villes.CellDoubleClick += value2;
                }
            }
        }

        /// <summary>
        /// Propriété du contrôle Txt_CP
        /// </summary>
        private global::System.Windows.Forms.TextBox _Txt_CP;

        internal virtual global::System.Windows.Forms.TextBox Txt_CP
        {
            get
            {
                return _Txt_CP;
            }
            [global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
            set
            {
                EventHandler value2 = new EventHandler(Txt_CP_TextChanged);
                var txt_CP = _Txt_CP;
                if (txt_CP != null)
                {
                    txt_CP.TextChanged -= value2;
                }

                _Txt_CP = value;
                txt_CP = _Txt_CP;
                if (txt_CP != null)
                {
                    txt_CP.TextChanged += value2;
                }
            }
        }

        /// <summary>
        /// Propriété du contrôle Txt_Ville
        /// </summary>
        private global::System.Windows.Forms.TextBox _Txt_Ville;

        internal virtual global::System.Windows.Forms.TextBox Txt_Ville
        {
            get
            {
                return _Txt_Ville;
            }
            [global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
            set
            {
                EventHandler value2 = new EventHandler(Txt_Ville_TextChanged);
                var txt_Ville = _Txt_Ville;
                if (txt_Ville != null)
                {
                    txt_Ville.TextChanged -= value2;
                }

                _Txt_Ville = value;
                txt_Ville = _Txt_Ville;
                if (txt_Ville != null)
                {
                    txt_Ville.TextChanged += value2;
                }
            }
        }

        /// <summary>
        /// Propriété du contrôle Label1
        /// </summary>
        private global::System.Windows.Forms.Label _Label1;

        internal virtual global::System.Windows.Forms.Label Label1
        {
            get
            {
                return _Label1;
            }
            [global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
            set
            {
                _Label1 = value;
            }
        }

        /// <summary>
        /// Propriété du contrôle Timer1
        /// </summary>
        private global::System.Windows.Forms.Timer _Timer1;

        internal virtual global::System.Windows.Forms.Timer Timer1
        {
            get
            {
                return _Timer1;
            }
            [global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
            set
            {
                _Timer1 = value;
            }
        }

        /// <summary>
        /// Propriété du contrôle ColonneCP
        /// </summary>
        private global::System.Windows.Forms.DataGridViewTextBoxColumn _ColonneCP;

        internal virtual global::System.Windows.Forms.DataGridViewTextBoxColumn ColonneCP
        {
            get
            {
                return _ColonneCP;
            }
            [global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
            set
            {
                _ColonneCP = value;
            }
        }

        /// <summary>
        /// Propriété du contrôle ColonneVille
        /// </summary>
        private global::System.Windows.Forms.DataGridViewTextBoxColumn _ColonneVille;

        internal virtual global::System.Windows.Forms.DataGridViewTextBoxColumn ColonneVille
        {
            get
            {
                return _ColonneVille;
            }
            [global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
            set
            {
                _ColonneVille = value;
            }
        }

        /// <summary>
        /// Propriété du contrôle ColonnePays
        /// </summary>
        private global::System.Windows.Forms.DataGridViewTextBoxColumn _ColonnePays;

        internal virtual global::System.Windows.Forms.DataGridViewTextBoxColumn ColonnePays
        {
            get
            {
                return _ColonnePays;
            }
            [global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
            set
            {
                _ColonnePays = value;
            }
        }

        /// <summary>
        /// Propriété du contrôle TextBox1
        /// </summary>
        private global::System.Windows.Forms.TextBox _TextBox1;

        internal virtual global::System.Windows.Forms.TextBox TextBox1
        {
            get
            {
                return _TextBox1;
            }
            [global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
            set
            {
                _TextBox1 = value;
            }
        }
    }
}
