using System;
using System.Diagnostics;
using System.Drawing;
using System.Runtime.CompilerServices;
using System.Windows.Forms;
using Microsoft.VisualBasic.CompilerServices;
using VIBlend.WinForms.Controls;

namespace Torlavo.Virtualisation
{
	[DesignerGenerated]
	public partial class Frm_importer_dossier : Form
	{
		private System.ComponentModel.IContainer components;

		[AccessedThroughProperty("tbSearch")]
		private TextBox _tbSearch;

		[AccessedThroughProperty("Btn_actualiser")]
		private vButton _Btn_actualiser;

		[AccessedThroughProperty("DTGV_liste_contact_rensanor")]
		private DataGridView _DTGV_liste_contact_rensanor;

		internal virtual TextBox tbSearch
		{
			get
			{
				return _tbSearch;
			}
			[MethodImpl(MethodImplOptions.Synchronized)]
			set
			{
				KeyEventHandler handler = tbSearch_KeyDown;
				if (_tbSearch != null)
				{
					_tbSearch.KeyDown -= handler;
				}
				_tbSearch = value;
				if (_tbSearch != null)
				{
					_tbSearch.KeyDown += handler;
				}
			}
		}

		[field: AccessedThroughProperty("Label1")]
		internal virtual Label Label1 { get; set; }

		internal virtual vButton Btn_actualiser
		{
			get
			{
				return _Btn_actualiser;
			}
			[MethodImpl(MethodImplOptions.Synchronized)]
			set
			{
				EventHandler handler = Btn_actualiser_Click;
				if (_Btn_actualiser != null)
				{
					_Btn_actualiser.Click -= handler;
				}
				_Btn_actualiser = value;
				if (_Btn_actualiser != null)
				{
					_Btn_actualiser.Click += handler;
				}
			}
		}

		internal virtual DataGridView DTGV_liste_contact_rensanor
		{
			get
			{
				return _DTGV_liste_contact_rensanor;
			}
			[MethodImpl(MethodImplOptions.Synchronized)]
			set
			{
				DataGridViewCellEventHandler handlerContentClick = DTGV_liste_contact_rensanor_CellContentClick;
				DataGridViewCellEventHandler handlerClick = DTGV_liste_contact_rensanor_CellClick;
				if (_DTGV_liste_contact_rensanor != null)
				{
					_DTGV_liste_contact_rensanor.CellContentClick -= handlerContentClick;
					_DTGV_liste_contact_rensanor.CellClick -= handlerClick;
				}
				_DTGV_liste_contact_rensanor = value;
				if (_DTGV_liste_contact_rensanor != null)
				{
					_DTGV_liste_contact_rensanor.CellContentClick += handlerContentClick;
					_DTGV_liste_contact_rensanor.CellClick += handlerClick;
				}
			}
		}

		[field: AccessedThroughProperty("Column_id")]
		internal virtual DataGridViewTextBoxColumn Column_id { get; set; }

		[field: AccessedThroughProperty("Column_numdossier")]
		internal virtual DataGridViewTextBoxColumn Column_numdossier { get; set; }

		[field: AccessedThroughProperty("Column_nom_do")]
		internal virtual DataGridViewTextBoxColumn Column_nom_do { get; set; }

		[field: AccessedThroughProperty("Column_Proprietaire")]
		internal virtual DataGridViewTextBoxColumn Column_Proprietaire { get; set; }

		[field: AccessedThroughProperty("ColumnAdresse")]
		internal virtual DataGridViewTextBoxColumn ColumnAdresse { get; set; }

		[field: AccessedThroughProperty("Columnchoisir")]
		internal virtual DataGridViewButtonColumn Columnchoisir { get; set; }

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
				base.Dispose(disposing);
			}
		}

		[System.Diagnostics.DebuggerStepThrough]
		private void InitializeComponent()
		{
			this.tbSearch = new TextBox();
			this.Label1 = new Label();
			this.Btn_actualiser = new vButton();
			this.DTGV_liste_contact_rensanor = new DataGridView();
			this.Column_id = new DataGridViewTextBoxColumn();
			this.Column_numdossier = new DataGridViewTextBoxColumn();
			this.Column_nom_do = new DataGridViewTextBoxColumn();
			this.Column_Proprietaire = new DataGridViewTextBoxColumn();
			this.ColumnAdresse = new DataGridViewTextBoxColumn();
			this.Columnchoisir = new DataGridViewButtonColumn();
			((System.ComponentModel.ISupportInitialize)this.DTGV_liste_contact_rensanor).BeginInit();
			this.SuspendLayout();
			// 
			// Label1
			// 
			this.Label1.AutoSize = true;
			this.Label1.Location = new Point(12, 15);
			this.Label1.Name = "Label1";
			// 
			// tbSearch
			// 
			this.tbSearch.Location = new Point(120, 12);
			this.tbSearch.Name = "tbSearch";
			this.tbSearch.Size = new Size(400, 20);
			// 
			// Btn_actualiser
			// 
			this.Btn_actualiser.Location = new Point(530, 10);
			this.Btn_actualiser.Name = "Btn_actualiser";
			this.Btn_actualiser.Size = new Size(100, 24);
			// 
			// DTGV_liste_contact_rensanor
			// 
			this.DTGV_liste_contact_rensanor.AllowUserToAddRows = false;
			this.DTGV_liste_contact_rensanor.AllowUserToDeleteRows = false;
			this.DTGV_liste_contact_rensanor.Anchor = AnchorStyles.Top | AnchorStyles.Bottom | AnchorStyles.Left | AnchorStyles.Right;
			this.DTGV_liste_contact_rensanor.ColumnHeadersHeightSizeMode = DataGridViewColumnHeadersHeightSizeMode.AutoSize;
			this.DTGV_liste_contact_rensanor.Columns.AddRange(new DataGridViewColumn[]
			{
				this.Column_id,
				this.Column_numdossier,
				this.Column_nom_do,
				this.Column_Proprietaire,
				this.ColumnAdresse,
				this.Columnchoisir
			});
			this.DTGV_liste_contact_rensanor.Location = new Point(12, 45);
			this.DTGV_liste_contact_rensanor.Name = "DTGV_liste_contact_rensanor";
			this.DTGV_liste_contact_rensanor.ReadOnly = true;
			this.DTGV_liste_contact_rensanor.Size = new Size(776, 393);
			// 
			// Column_id
			// 
			this.Column_id.Name = "Column_id";
			this.Column_id.ReadOnly = true;
			// 
			// Column_numdossier
			// 
			this.Column_numdossier.Name = "Column_numdossier";
			this.Column_numdossier.ReadOnly = true;
			// 
			// Column_nom_do
			// 
			this.Column_nom_do.Name = "Column_nom_do";
			this.Column_nom_do.ReadOnly = true;
			// 
			// Column_Proprietaire
			// 
			this.Column_Proprietaire.Name = "Column_Proprietaire";
			this.Column_Proprietaire.ReadOnly = true;
			// 
			// ColumnAdresse
			// 
			this.ColumnAdresse.AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill;
			this.ColumnAdresse.Name = "ColumnAdresse";
			this.ColumnAdresse.ReadOnly = true;
			// 
			// Columnchoisir
			// 
			this.Columnchoisir.Name = "Columnchoisir";
			this.Columnchoisir.ReadOnly = true;
			// 
			// Frm_importer_dossier
			// 
			this.AutoScaleDimensions = new SizeF(6F, 13F);
			this.AutoScaleMode = AutoScaleMode.Font;
			this.ClientSize = new Size(800, 450);
			this.Controls.Add(this.DTGV_liste_contact_rensanor);
			this.Controls.Add(this.Btn_actualiser);
			this.Controls.Add(this.tbSearch);
			this.Controls.Add(this.Label1);
			this.Name = "Frm_importer_dossier";
			((System.ComponentModel.ISupportInitialize)this.DTGV_liste_contact_rensanor).EndInit();
			this.ResumeLayout(false);
			this.PerformLayout();
		}
	}
}
