using Torlavo.Controles;
using Torlavo.Donnees;
using Torlavo.Fonction_Communes;
using Microsoft.VisualBasic.CompilerServices;
using System.Collections.Generic;
using System.ComponentModel;
using System.Diagnostics;
using System.Drawing;
using System.Runtime.CompilerServices;
using System.Windows.Forms;
using Torlavo.Fonctions_Communes;
using Torlavo.Fonctions_Communes.Modules_Partagees;
using VIBlend.WinForms.Controls;
namespace Torlavo.Virtualisation
{
	[DesignerGenerated()]
	internal partial class Frm_RegenerationDPE_SelDiag : Form
	{
		[DebuggerNonUserCode()]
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

		//Requis par le Concepteur Windows Form
		private IContainer components;

		[AccessedThroughProperty("DTGV_Operateurs_Bdd")]
		private DataGridView _DTGV_Operateurs_Bdd;
		[AccessedThroughProperty("Btn_ToutAjouter")]
		private vButton _Btn_ToutAjouter;
		[AccessedThroughProperty("VLabel1")]
		private Label _VLabel1;
		[AccessedThroughProperty("Cmb_SelectionDiagnostiqueurs")]
		private ComboBox _Cmb_SelectionDiagnostiqueurs;
		[AccessedThroughProperty("DTGV_Operateurs_Bdd_Nom")]
		private DataGridViewTextBoxColumn _DTGV_Operateurs_Bdd_Nom;
		[AccessedThroughProperty("DTGV_Operateurs_Bdd_Prestation")]
		private DataGridViewTextBoxColumn _DTGV_Operateurs_Bdd_Prestation;
		[AccessedThroughProperty("DTGV_Operateurs_Bdd_Date")]
		private DataGridViewTextBoxColumn _DTGV_Operateurs_Bdd_Date;
		[AccessedThroughProperty("DTGV_Operateurs_Bdd_SocieteCertification")]
		private DataGridViewTextBoxColumn _DTGV_Operateurs_Bdd_SocieteCertification;
		[AccessedThroughProperty("DTGV_Operateurs_Bdd_NumeroCertification")]
		private DataGridViewTextBoxColumn _DTGV_Operateurs_Bdd_NumeroCertification;
		[AccessedThroughProperty("DTGV_Operateurs_Bdd_SignatureOperateur")]
		private DataGridViewTextBoxColumn _DTGV_Operateurs_Bdd_SignatureOperateur;
		[AccessedThroughProperty("DTGV_Operateurs_Bdd_DateObtentionCertif")]
		private DataGridViewTextBoxColumn _DTGV_Operateurs_Bdd_DateObtentionCertif;
		[AccessedThroughProperty("DTGV_Operateurs_Bdd_CertificationPDF")]
		private DataGridViewTextBoxColumn _DTGV_Operateurs_Bdd_CertificationPDF;
		[AccessedThroughProperty("DTGV_Operateurs_Bdd_NumTel")]
		private DataGridViewTextBoxColumn _DTGV_Operateurs_Bdd_NumTel;
		[AccessedThroughProperty("DTGV_Operateurs_Bdd_Photo")]
		private DataGridViewTextBoxColumn _DTGV_Operateurs_Bdd_Photo;

		//REMARQUE : la procédure suivante est requise par le Concepteur Windows Form
		//Elle peut être modifiée en utilisant le Concepteur Windows Form.  
		//Ne la modifiez pas en utilisant l'éditeur de code.
		[DebuggerStepThrough()]
		private void InitializeComponent()
		{
			this.DTGV_Operateurs_Bdd = new DataGridView();
			this.Btn_ToutAjouter = new vButton();
			this.VLabel1 = new Label();
			this.Cmb_SelectionDiagnostiqueurs = new ComboBox();
			this.DTGV_Operateurs_Bdd_Nom = new DataGridViewTextBoxColumn();
			this.DTGV_Operateurs_Bdd_Prestation = new DataGridViewTextBoxColumn();
			this.DTGV_Operateurs_Bdd_Date = new DataGridViewTextBoxColumn();
			this.DTGV_Operateurs_Bdd_SocieteCertification = new DataGridViewTextBoxColumn();
			this.DTGV_Operateurs_Bdd_NumeroCertification = new DataGridViewTextBoxColumn();
			this.DTGV_Operateurs_Bdd_SignatureOperateur = new DataGridViewTextBoxColumn();
			this.DTGV_Operateurs_Bdd_DateObtentionCertif = new DataGridViewTextBoxColumn();
			this.DTGV_Operateurs_Bdd_CertificationPDF = new DataGridViewTextBoxColumn();
			this.DTGV_Operateurs_Bdd_NumTel = new DataGridViewTextBoxColumn();
			this.DTGV_Operateurs_Bdd_Photo = new DataGridViewTextBoxColumn();
			this.DTGV_Operateurs_Bdd.SuspendLayout();
			this.SuspendLayout();
			//
			//DTGV_Operateurs_Bdd
			//
			this.DTGV_Operateurs_Bdd.ColumnHeadersHeightSizeMode = DataGridViewColumnHeadersHeightSizeMode.AutoSize;
			this.DTGV_Operateurs_Bdd.Columns.AddRange(new DataGridViewColumn[] { this.DTGV_Operateurs_Bdd_Nom, this.DTGV_Operateurs_Bdd_Prestation, this.DTGV_Operateurs_Bdd_Date, this.DTGV_Operateurs_Bdd_SocieteCertification, this.DTGV_Operateurs_Bdd_NumeroCertification, this.DTGV_Operateurs_Bdd_SignatureOperateur, this.DTGV_Operateurs_Bdd_DateObtentionCertif, this.DTGV_Operateurs_Bdd_CertificationPDF, this.DTGV_Operateurs_Bdd_NumTel, this.DTGV_Operateurs_Bdd_Photo });
			this.DTGV_Operateurs_Bdd.Location = new Point(10, 33);
			this.DTGV_Operateurs_Bdd.MultiSelect = false;
			this.DTGV_Operateurs_Bdd.Name = "DTGV_Operateurs_Bdd";
			this.DTGV_Operateurs_Bdd.RowTemplate.Height = 40;
			this.DTGV_Operateurs_Bdd.RowTemplate.Resizable = DataGridViewTriState.False;
			this.DTGV_Operateurs_Bdd.SelectionMode = DataGridViewSelectionMode.FullRowSelect;
			this.DTGV_Operateurs_Bdd.Size = new Size(493, 279);
			this.DTGV_Operateurs_Bdd.TabIndex = 24;
			//
			//Btn_ToutAjouter
			//
			this.Btn_ToutAjouter.BackColor = Color.FromArgb(64, 64, 64);
			this.Btn_ToutAjouter.Location = new Point(13, 318);
			this.Btn_ToutAjouter.Name = "Btn_ToutAjouter";
			this.Btn_ToutAjouter.Size = new Size(220, 36);
			this.Btn_ToutAjouter.TabIndex = 347;
			this.Btn_ToutAjouter.Text = "Tout ajouter";
			//
			//VLabel1
			//
			this.VLabel1.BackColor = Color.Transparent;
			this.VLabel1.Font = new Font("Segoe UI", 9.75f, FontStyle.Regular, GraphicsUnit.Point, Conversions.ToByte("0"));
			this.VLabel1.Location = new Point(47, 6);
			this.VLabel1.Name = "VLabel1";
			this.VLabel1.Size = new Size(208, 26);
			this.VLabel1.TabIndex = 348;
			this.VLabel1.Text = "Sélectionner un diagnostiqueur pour la validation DPE";
			this.VLabel1.TextAlign = ContentAlignment.MiddleLeft;
			//
			//Cmb_SelectionDiagnostiqueurs
			//
			this.Cmb_SelectionDiagnostiqueurs.DropDownStyle = ComboBoxStyle.DropDownList;
			this.Cmb_SelectionDiagnostiqueurs.FormattingEnabled = true;
			this.Cmb_SelectionDiagnostiqueurs.Location = new Point(261, 7);
			this.Cmb_SelectionDiagnostiqueurs.Name = "Cmb_SelectionDiagnostiqueurs";
			this.Cmb_SelectionDiagnostiqueurs.Size = new Size(215, 24);
			this.Cmb_SelectionDiagnostiqueurs.TabIndex = 526;
			//
			//DTGV_Operateurs_Bdd_Nom
			//
			this.DTGV_Operateurs_Bdd_Nom.HeaderText = "Nom";
			this.DTGV_Operateurs_Bdd_Nom.Name = "DTGV_Operateurs_Bdd_Nom";
			this.DTGV_Operateurs_Bdd_Nom.ReadOnly = true;
			this.DTGV_Operateurs_Bdd_Nom.Width = 150;
			//
			//DTGV_Operateurs_Bdd_Prestation
			//
			this.DTGV_Operateurs_Bdd_Prestation.HeaderText = "Prestation / Contexte";
			this.DTGV_Operateurs_Bdd_Prestation.Name = "DTGV_Operateurs_Bdd_Prestation";
			this.DTGV_Operateurs_Bdd_Prestation.ReadOnly = true;
			this.DTGV_Operateurs_Bdd_Prestation.Width = 120;
			//
			//DTGV_Operateurs_Bdd_Date
			//
			this.DTGV_Operateurs_Bdd_Date.HeaderText = "Date";
			this.DTGV_Operateurs_Bdd_Date.Name = "DTGV_Operateurs_Bdd_Date";
			this.DTGV_Operateurs_Bdd_Date.ReadOnly = true;
			//
			//DTGV_Operateurs_Bdd_SocieteCertification
			//
			this.DTGV_Operateurs_Bdd_SocieteCertification.HeaderText = "Société certificatrice";
			this.DTGV_Operateurs_Bdd_SocieteCertification.Name = "DTGV_Operateurs_Bdd_SocieteCertification";
			this.DTGV_Operateurs_Bdd_SocieteCertification.ReadOnly = true;
			this.DTGV_Operateurs_Bdd_SocieteCertification.Width = 220;
			//
			//DTGV_Operateurs_Bdd_NumeroCertification
			//
			this.DTGV_Operateurs_Bdd_NumeroCertification.HeaderText = "Numéro de certification";
			this.DTGV_Operateurs_Bdd_NumeroCertification.Name = "DTGV_Operateurs_Bdd_NumeroCertification";
			this.DTGV_Operateurs_Bdd_NumeroCertification.ReadOnly = true;
			this.DTGV_Operateurs_Bdd_NumeroCertification.Width = 160;
			//
			//DTGV_Operateurs_Bdd_SignatureOperateur
			//
			this.DTGV_Operateurs_Bdd_SignatureOperateur.HeaderText = "Signature";
			this.DTGV_Operateurs_Bdd_SignatureOperateur.Name = "DTGV_Operateurs_Bdd_SignatureOperateur";
			this.DTGV_Operateurs_Bdd_SignatureOperateur.ReadOnly = true;
			this.DTGV_Operateurs_Bdd_SignatureOperateur.Width = 120;
			//
			//DTGV_Operateurs_Bdd_DateObtentionCertif
			//
			this.DTGV_Operateurs_Bdd_DateObtentionCertif.HeaderText = "Date d\'obtention";
			this.DTGV_Operateurs_Bdd_DateObtentionCertif.Name = "DTGV_Operateurs_Bdd_DateObtentionCertif";
			this.DTGV_Operateurs_Bdd_DateObtentionCertif.ReadOnly = true;
			this.DTGV_Operateurs_Bdd_DateObtentionCertif.Width = 120;
			//
			//DTGV_Operateurs_Bdd_CertificationPDF
			//
			this.DTGV_Operateurs_Bdd_CertificationPDF.HeaderText = "Certification PDF";
			this.DTGV_Operateurs_Bdd_CertificationPDF.Name = "DTGV_Operateurs_Bdd_CertificationPDF";
			this.DTGV_Operateurs_Bdd_CertificationPDF.ReadOnly = true;
			this.DTGV_Operateurs_Bdd_CertificationPDF.Visible = false;
			//
			//DTGV_Operateurs_Bdd_NumTel
			//
			this.DTGV_Operateurs_Bdd_NumTel.HeaderText = "N°de téléphone";
			this.DTGV_Operateurs_Bdd_NumTel.Name = "DTGV_Operateurs_Bdd_NumTel";
			this.DTGV_Operateurs_Bdd_NumTel.ReadOnly = true;
			this.DTGV_Operateurs_Bdd_NumTel.Visible = false;
			//
			//DTGV_Operateurs_Bdd_Photo
			//
			this.DTGV_Operateurs_Bdd_Photo.HeaderText = "Photo";
			this.DTGV_Operateurs_Bdd_Photo.Name = "DTGV_Operateurs_Bdd_Photo";
			this.DTGV_Operateurs_Bdd_Photo.ReadOnly = true;
			this.DTGV_Operateurs_Bdd_Photo.Visible = false;
			//
			//Frm_RegenerationDPE_SelDiag
			//
			this.AutoScaleBaseSize = new Size(8, 19);
			this.BackColor = Color.WhiteSmoke;
			this.ClientSize = new Size(516, 370);
			this.Controls.Add(this.Cmb_SelectionDiagnostiqueurs);
			this.Controls.Add(this.VLabel1);
			this.Controls.Add(this.Btn_ToutAjouter);
			this.Controls.Add(this.DTGV_Operateurs_Bdd);
			this.FormBorderStyle = FormBorderStyle.FixedDialog;
			this.Margin = new Padding(4, 4, 4, 4);
			this.Name = "Frm_RegenerationDPE_SelDiag";
			this.StartPosition = FormStartPosition.CenterScreen;
			this.Text = "Sélection diagnostiqueur";
			this.DTGV_Operateurs_Bdd.ResumeLayout(false);
			this.ResumeLayout(false);
		}

		internal virtual System.Windows.Forms.DataGridView DTGV_Operateurs_Bdd
		{
			[MethodImpl(MethodImplOptions.NoInlining)]
			get
			{
				return this._DTGV_Operateurs_Bdd;
			}

			[MethodImpl(MethodImplOptions.NoInlining | MethodImplOptions.Synchronized)]
			set
			{
				if (this._DTGV_Operateurs_Bdd != null)
				{
					this._DTGV_Operateurs_Bdd.CellClick -= this.DTGV_Operateurs_Bdd_CellClick;
					this._DTGV_Operateurs_Bdd.CellContentClick -= this.DTGV_Operateurs_Bdd_CellContentClick;
				}

				this._DTGV_Operateurs_Bdd = value;
				if (this._DTGV_Operateurs_Bdd != null)
				{
					this._DTGV_Operateurs_Bdd.CellClick += this.DTGV_Operateurs_Bdd_CellClick;
					this._DTGV_Operateurs_Bdd.CellContentClick += this.DTGV_Operateurs_Bdd_CellContentClick;
				}
			}
		}

		internal virtual vButton Btn_ToutAjouter
		{
			[MethodImpl(MethodImplOptions.NoInlining)]
			get
			{
				return this._Btn_ToutAjouter;
			}

			[MethodImpl(MethodImplOptions.NoInlining | MethodImplOptions.Synchronized)]
			set
			{
				if (this._Btn_ToutAjouter != null)
				{
					this._Btn_ToutAjouter.Click -= this.Btn_ToutAjouter_Click;
				}

				this._Btn_ToutAjouter = value;
				if (this._Btn_ToutAjouter != null)
				{
					this._Btn_ToutAjouter.Click += this.Btn_ToutAjouter_Click;
				}
			}
		}

		internal virtual System.Windows.Forms.Label VLabel1
		{
			[MethodImpl(MethodImplOptions.NoInlining)]
			get
			{
				return this._VLabel1;
			}

			[MethodImpl(MethodImplOptions.NoInlining | MethodImplOptions.Synchronized)]
			set
			{
				if (this._VLabel1 != null)
				{
					this._VLabel1.Click -= this.VLabel1_Click;
					this._VLabel1.DoubleClick -= this.VLabel1_DoubleClick;
				}

				this._VLabel1 = value;
				if (this._VLabel1 != null)
				{
					this._VLabel1.Click += this.VLabel1_Click;
					this._VLabel1.DoubleClick += this.VLabel1_DoubleClick;
				}
			}
		}

		internal virtual System.Windows.Forms.ComboBox Cmb_SelectionDiagnostiqueurs
		{
			[MethodImpl(MethodImplOptions.NoInlining)]
			get
			{
				return this._Cmb_SelectionDiagnostiqueurs;
			}

			[MethodImpl(MethodImplOptions.NoInlining | MethodImplOptions.Synchronized)]
			set
			{
				if (this._Cmb_SelectionDiagnostiqueurs != null)
				{
					this._Cmb_SelectionDiagnostiqueurs.SelectedIndexChanged -= this.Cmb_SelectionDiagnostiqueurs_SelectedIndexChanged;
				}

				this._Cmb_SelectionDiagnostiqueurs = value;
				if (this._Cmb_SelectionDiagnostiqueurs != null)
				{
					this._Cmb_SelectionDiagnostiqueurs.SelectedIndexChanged += this.Cmb_SelectionDiagnostiqueurs_SelectedIndexChanged;
				}
			}
		}

		internal virtual System.Windows.Forms.DataGridViewTextBoxColumn DTGV_Operateurs_Bdd_Nom
		{
			[MethodImpl(MethodImplOptions.NoInlining)]
			get
			{
				return this._DTGV_Operateurs_Bdd_Nom;
			}

			[MethodImpl(MethodImplOptions.NoInlining | MethodImplOptions.Synchronized)]
			set
			{
				this._DTGV_Operateurs_Bdd_Nom = value;
			}
		}

		internal virtual System.Windows.Forms.DataGridViewTextBoxColumn DTGV_Operateurs_Bdd_Prestation
		{
			[MethodImpl(MethodImplOptions.NoInlining)]
			get
			{
				return this._DTGV_Operateurs_Bdd_Prestation;
			}

			[MethodImpl(MethodImplOptions.NoInlining | MethodImplOptions.Synchronized)]
			set
			{
				this._DTGV_Operateurs_Bdd_Prestation = value;
			}
		}

		internal virtual System.Windows.Forms.DataGridViewTextBoxColumn DTGV_Operateurs_Bdd_Date
		{
			[MethodImpl(MethodImplOptions.NoInlining)]
			get
			{
				return this._DTGV_Operateurs_Bdd_Date;
			}

			[MethodImpl(MethodImplOptions.NoInlining | MethodImplOptions.Synchronized)]
			set
			{
				this._DTGV_Operateurs_Bdd_Date = value;
			}
		}

		internal virtual System.Windows.Forms.DataGridViewTextBoxColumn DTGV_Operateurs_Bdd_SocieteCertification
		{
			[MethodImpl(MethodImplOptions.NoInlining)]
			get
			{
				return this._DTGV_Operateurs_Bdd_SocieteCertification;
			}

			[MethodImpl(MethodImplOptions.NoInlining | MethodImplOptions.Synchronized)]
			set
			{
				this._DTGV_Operateurs_Bdd_SocieteCertification = value;
			}
		}

		internal virtual System.Windows.Forms.DataGridViewTextBoxColumn DTGV_Operateurs_Bdd_NumeroCertification
		{
			[MethodImpl(MethodImplOptions.NoInlining)]
			get
			{
				return this._DTGV_Operateurs_Bdd_NumeroCertification;
			}

			[MethodImpl(MethodImplOptions.NoInlining | MethodImplOptions.Synchronized)]
			set
			{
				this._DTGV_Operateurs_Bdd_NumeroCertification = value;
			}
		}

		internal virtual System.Windows.Forms.DataGridViewTextBoxColumn DTGV_Operateurs_Bdd_SignatureOperateur
		{
			[MethodImpl(MethodImplOptions.NoInlining)]
			get
			{
				return this._DTGV_Operateurs_Bdd_SignatureOperateur;
			}

			[MethodImpl(MethodImplOptions.NoInlining | MethodImplOptions.Synchronized)]
			set
			{
				this._DTGV_Operateurs_Bdd_SignatureOperateur = value;
			}
		}

		internal virtual System.Windows.Forms.DataGridViewTextBoxColumn DTGV_Operateurs_Bdd_DateObtentionCertif
		{
			[MethodImpl(MethodImplOptions.NoInlining)]
			get
			{
				return this._DTGV_Operateurs_Bdd_DateObtentionCertif;
			}

			[MethodImpl(MethodImplOptions.NoInlining | MethodImplOptions.Synchronized)]
			set
			{
				this._DTGV_Operateurs_Bdd_DateObtentionCertif = value;
			}
		}

		internal virtual System.Windows.Forms.DataGridViewTextBoxColumn DTGV_Operateurs_Bdd_CertificationPDF
		{
			[MethodImpl(MethodImplOptions.NoInlining)]
			get
			{
				return this._DTGV_Operateurs_Bdd_CertificationPDF;
			}

			[MethodImpl(MethodImplOptions.NoInlining | MethodImplOptions.Synchronized)]
			set
			{
				this._DTGV_Operateurs_Bdd_CertificationPDF = value;
			}
		}

		internal virtual System.Windows.Forms.DataGridViewTextBoxColumn DTGV_Operateurs_Bdd_NumTel
		{
			[MethodImpl(MethodImplOptions.NoInlining)]
			get
			{
				return this._DTGV_Operateurs_Bdd_NumTel;
			}

			[MethodImpl(MethodImplOptions.NoInlining | MethodImplOptions.Synchronized)]
			set
			{
				this._DTGV_Operateurs_Bdd_NumTel = value;
			}
		}

		internal virtual System.Windows.Forms.DataGridViewTextBoxColumn DTGV_Operateurs_Bdd_Photo
		{
			[MethodImpl(MethodImplOptions.NoInlining)]
			get
			{
				return this._DTGV_Operateurs_Bdd_Photo;
			}

			[MethodImpl(MethodImplOptions.NoInlining | MethodImplOptions.Synchronized)]
			set
			{
				this._DTGV_Operateurs_Bdd_Photo = value;
			}
		}
	}
}
