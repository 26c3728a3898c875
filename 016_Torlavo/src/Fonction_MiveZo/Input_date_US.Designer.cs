using System;
using System.Windows.Forms;
using Microsoft.VisualBasic.CompilerServices;

using VIBlend.WinForms.Controls;

namespace Torlavo.Fonction_MiveZo
{
	[global::Microsoft.VisualBasic.CompilerServices.DesignerGenerated]
    internal class Input_date_US : System.Windows.Forms.Form
	{
        private System.ComponentModel.IContainer components;
        private System.Windows.Forms.Button _Btn_Valider;
        private System.Windows.Forms.Button _Btn_Annuler;
        private System.Windows.Forms.Button _Btn_supp;
        private System.Windows.Forms.Timer _Timer1;
        private VIBlend.WinForms.Controls.vMonthCalendar _MonthCalendar1;
        private string texte_input;
        private int timout_fenetre;

        [System.Diagnostics.DebuggerNonUserCode]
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

        [System.Diagnostics.DebuggerStepThrough]
        private void InitializeComponent()
        {
            components = new System.ComponentModel.Container();
            Btn_Valider = new System.Windows.Forms.Button();
            Btn_Annuler = new System.Windows.Forms.Button();
            Btn_supp = new System.Windows.Forms.Button();
            Timer1 = new System.Windows.Forms.Timer(components);
            MonthCalendar1 = new VIBlend.WinForms.Controls.vMonthCalendar();
            SuspendLayout();
            Btn_Valider.Name = "Btn_Valider";
            Btn_Annuler.Name = "Btn_Annuler";
            Btn_supp.Name = "Btn_supp";
            MonthCalendar1.Name = "MonthCalendar1";
            MonthCalendar1.Location = new System.Drawing.Point(12, 12);
            Btn_supp.Location = new System.Drawing.Point(12, 190);
            Btn_supp.Size = new System.Drawing.Size(75, 30);
            Btn_supp.Text = "Supprimer";
            Btn_Annuler.Location = new System.Drawing.Point(93, 190);
            Btn_Annuler.Size = new System.Drawing.Size(75, 30);
            Btn_Annuler.Text = "Annuler";
            Btn_Valider.Location = new System.Drawing.Point(174, 190);
            Btn_Valider.Size = new System.Drawing.Size(75, 30);
            Btn_Valider.Text = "Valider";
            ClientSize = new System.Drawing.Size(261, 232);
            Controls.Add(MonthCalendar1);
            Controls.Add(Btn_Valider);
            Controls.Add(Btn_Annuler);
            Controls.Add(Btn_supp);
            Name = "Input_date_US";
            ResumeLayout(false);
        }

        internal virtual System.Windows.Forms.Button Btn_Valider
        {
            get { return _Btn_Valider; }
            set
            {
                if (_Btn_Valider != null)
                {
                    _Btn_Valider.Click -= Btn_Valider_Click;
                }
                _Btn_Valider = value;
                if (_Btn_Valider != null)
                {
                    _Btn_Valider.Click += Btn_Valider_Click;
                }
            }
        }

        internal virtual System.Windows.Forms.Button Btn_Annuler
        {
            get { return _Btn_Annuler; }
            set
            {
                if (_Btn_Annuler != null)
                {
                    _Btn_Annuler.Click -= Btn_Annuler_Click;
                }
                _Btn_Annuler = value;
                if (_Btn_Annuler != null)
                {
                    _Btn_Annuler.Click += Btn_Annuler_Click;
                }
            }
        }

        internal virtual System.Windows.Forms.Button Btn_supp
        {
            get { return _Btn_supp; }
            set
            {
                if (_Btn_supp != null)
                {
                    _Btn_supp.Click -= Btn_Supp_Click;
                }
                _Btn_supp = value;
                if (_Btn_supp != null)
                {
                    _Btn_supp.Click += Btn_Supp_Click;
                }
            }
        }

        internal virtual System.Windows.Forms.Timer Timer1
        {
            get { return _Timer1; }
            set
            {
                if (_Timer1 != null)
                {
                    _Timer1.Tick -= Timer1_Tick;
                }
                _Timer1 = value;
                if (_Timer1 != null)
                {
                    _Timer1.Tick += Timer1_Tick;
                }
            }
        }

        internal virtual VIBlend.WinForms.Controls.vMonthCalendar MonthCalendar1
        {
            get { return _MonthCalendar1; }
            set
            {
                if (_MonthCalendar1 != null)
                {
                    _MonthCalendar1.DoubleClick -= MonthCalendar1_DoubleClick;
                    _MonthCalendar1.SelectionChanged -= MonthCalendar1_SelectionChanged;
                    _MonthCalendar1.MouseClick -= MonthCalendar1_MouseClick;
                    _MonthCalendar1.MouseUp -= MonthCalendar1_MouseUp;
                }
                _MonthCalendar1 = value;
                if (_MonthCalendar1 != null)
                {
                    _MonthCalendar1.DoubleClick += MonthCalendar1_DoubleClick;
                    _MonthCalendar1.SelectionChanged += MonthCalendar1_SelectionChanged;
                    _MonthCalendar1.MouseClick += MonthCalendar1_MouseClick;
                    _MonthCalendar1.MouseUp += MonthCalendar1_MouseUp;
                }
            }
        }

		public Input_date_US(string _Message_a_montrer, string Titre, string _message_par_dafaut = "", int _timout_fenetre = -1, string _valeur_en_cas_d_annulation = "idem_message_defaut", bool NP_selectionner_le_texte = false)
            : base()
		{
			FormClosing += Input_FormClosing;
			Load += Frm_Message_box_Load;
			texte_input = _message_par_dafaut;
			timout_fenetre = _timout_fenetre;
			InitializeComponent();
		}


		public void Traduction(Torlavo.Fonction_Communes.C_Langues_Logiciel.C_Langue_Logiciel _Langue)
		{
		}


		private void Input_FormClosing(object sender, System.Windows.Forms.FormClosingEventArgs e)
		{
			if (CloseReason.UserClosing == e.CloseReason)
			{
				e.Cancel = true;
				Btn_Annuler_Click(this, new System.EventArgs());
			}
		}

		private void Btn_Annuler_Click(object sender, System.EventArgs e)
		{
		}

		private void Btn_Valider_Click(object sender, System.EventArgs e)
		{
			Btn_Valider__Click();
		}

		private void Btn_Valider__Click()
		{
		}

		private void Btn_Supp_Click(object sender, System.EventArgs e)
		{
		}

        private void MonthCalendar1_DoubleClick(object sender, System.EventArgs e)
        {
            Btn_Valider__Click();

        }

        private void MonthCalendar1_SelectionChanged(object sender, SelectionEventArgs e)
        {
            Btn_Valider__Click();
        
        }

        private void MonthCalendar1_MouseClick(object sender, System.Windows.Forms.MouseEventArgs e)
        {
            Btn_Valider__Click();

        }

        private void MonthCalendar1_MouseUp(object sender, System.Windows.Forms.MouseEventArgs e)
        {
        }

        private void Frm_Message_box_Load(object sender, System.EventArgs e)
        {
            try
            {
            }
            catch (System.Exception excep)
            {
            }
        }

        private void Timer1_Tick(object sender, System.EventArgs e)
        {
            try
            {
            }
            catch (Exception)
            {
                // ne fait rien
            }
        }

        // gere le fait d'avoir cancel à la fin d'un timer
        private void Timer1_Tick(ref System.Windows.Forms.Button _sender)
        {
            try
            {
            }
            catch (System.Exception excep)
            {
                // Pas d'erreur affichée, c'est le time out du formulaire
            }
        }


        private void MonthCalendar1_DateChanged(object sender, System.Windows.Forms.DateRangeEventArgs e)
        {

            Btn_Valider__Click();
        }
    }
}
