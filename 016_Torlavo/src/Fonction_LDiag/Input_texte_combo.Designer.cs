using System.ComponentModel;
using System.Diagnostics;
using System.Windows.Forms;
using Microsoft.VisualBasic.CompilerServices;

namespace Torlavo.Fonction_LDiag
{
    [DesignerGenerated()]
    internal partial class Input_texte_combo : Form
    {
        // Form remplace la méthode Dispose pour nettoyer la liste des composants.
        [DebuggerNonUserCode()]
        protected override void Dispose(bool disposing)
        {
            try
            {
                if (disposing && components is object)
                    components.Dispose();
            }
            finally
            {
                base.Dispose(disposing);
            }
        }

        // Requis par le Concepteur Windows Form
        private IContainer components;
        private Label _Label1;
        internal virtual Label Label1 { get => _Label1; set => _Label1 = value; }
        private Button _Btn_Annuler;

        internal virtual Button Btn_Annuler
        {
            get => _Btn_Annuler;

            set
            {
                if (_Btn_Annuler != null)
                    _Btn_Annuler.Click -= Btn_Annuler_Click;
                _Btn_Annuler = value;
                if (_Btn_Annuler != null)
                    _Btn_Annuler.Click += Btn_Annuler_Click;
            }
        }

        private Button _Btn_Valider;

        internal virtual Button Btn_Valider
        {
            get => _Btn_Valider;

            set
            {
                if (_Btn_Valider != null)
                    _Btn_Valider.Click -= Btn_Valider_Click;
                _Btn_Valider = value;
                if (_Btn_Valider != null)
                    _Btn_Valider.Click += Btn_Valider_Click;
            }
        }

        private Timer _Timer1;

        internal virtual Timer Timer1
        {
            get => _Timer1;

            set
            {
                if (_Timer1 != null)
                    _Timer1.Tick -= Timer1_Tick;
                _Timer1 = value;
                if (_Timer1 != null)
                    _Timer1.Tick += Timer1_Tick;
            }
        }

        private ComboBox _ComboBox1;

        internal virtual ComboBox ComboBox1
        {
            get => _ComboBox1;

            set
            {
                if (_ComboBox1 != null)
                    _ComboBox1.KeyDown -= TextBox1_KeyDown;
                _ComboBox1 = value;
                if (_ComboBox1 != null)
                    _ComboBox1.KeyDown += TextBox1_KeyDown;
            }
        }

        // REMARQUE : la procédure suivante est requise par le Concepteur Windows Form
        // Elle peut être modifiée en utilisant le Concepteur Windows Form.  
        // Ne la modifiez pas en utilisant l'éditeur de code.
        [DebuggerStepThrough()]
        private void InitializeComponent()
        {
            components = new Container();
            Label1 = new Label();
            ComboBox1 = new ComboBox();
            Btn_Valider = new Button();
            Btn_Annuler = new Button();
            Timer1 = new Timer(components);
            SuspendLayout();
            Label1.Location = new System.Drawing.Point(12, 11);
            Label1.Size = new System.Drawing.Size(546, 58);
            ComboBox1.Location = new System.Drawing.Point(12, 75);
            ComboBox1.Size = new System.Drawing.Size(546, 21);
            Btn_Annuler.Location = new System.Drawing.Point(12, 124);
            Btn_Annuler.Size = new System.Drawing.Size(170, 34);
            Btn_Annuler.Text = "Annuler";
            Btn_Valider.Location = new System.Drawing.Point(285, 124);
            Btn_Valider.Size = new System.Drawing.Size(273, 34);
            Btn_Valider.Text = "Valider";
            ClientSize = new System.Drawing.Size(570, 170);
            Controls.Add(Label1);
            Controls.Add(ComboBox1);
            Controls.Add(Btn_Valider);
            Controls.Add(Btn_Annuler);
            ResumeLayout(false);
        }

        private int timout_fenetre;
    }
}
