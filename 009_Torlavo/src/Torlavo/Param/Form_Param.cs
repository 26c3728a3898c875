/*
 * Declares a row type with thirty string columns, two providers of column lists, and two modal
 * editing dialogs built from WinForms controls and VIBlend buttons. The bracket dialog takes a
 * C_Donnees_Tranches_Metiers in its constructor and shows its Min and Max in two numeric spinners
 * when the form loads. It writes both values back into that same object only when Enregistrer
 * passes control validation and the minimum is not above the maximum. The dialog then closes with
 * DialogResult.OK; Annuler closes with DialogResult.Cancel instead, so the caller can tell from
 * the result whether the object was edited.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Diagnostics;
using System.Runtime.CompilerServices;
using System.Windows.Forms;
using Torlavo.Fonction_Communes;
using Torlavo.Virtualisation;
using Microsoft.VisualBasic;
using Microsoft.VisualBasic.CompilerServices;
using VIBlend.WinForms.Controls;

namespace Torlavo.Param
{
	/// <summary>
	/// Row shape with thirty string-typed properties, Column1 to Column30, each paired with a
	/// private field of the same name.
	/// </summary>
	internal class C_Classe_DTGV_MenuDeroulant
	{
		private string _Column1;

		private string _Column10;

		private string _Column11;

		private string _Column12;

		private string _Column13;

		private string _Column14;

		private string _Column15;

		private string _Column16;

		private string _Column17;

		private string _Column18;

		private string _Column19;

		private string _Column2;

		private string _Column20;

		private string _Column21;

		private string _Column22;

		private string _Column23;

		private string _Column24;

		private string _Column25;

		private string _Column26;

		private string _Column27;

		private string _Column28;

		private string _Column29;

		private string _Column3;

		private string _Column30;

		private string _Column4;

		private string _Column5;

		private string _Column6;

		private string _Column7;

		private string _Column8;

		private string _Column9;

		[MethodImpl(MethodImplOptions.NoInlining)]
		public C_Classe_DTGV_MenuDeroulant()
		{
		}

		public string Column1
		{
			[MethodImpl(MethodImplOptions.NoInlining)]
			get
			{
				return default(string);
			}
			[MethodImpl(MethodImplOptions.NoInlining)]
			set
			{
			}
		}

		public string Column2
		{
			[MethodImpl(MethodImplOptions.NoInlining)]
			get
			{
				return default(string);
			}
			[MethodImpl(MethodImplOptions.NoInlining)]
			set
			{
			}
		}

		public string Column3
		{
			[MethodImpl(MethodImplOptions.NoInlining)]
			get
			{
				return default(string);
			}
			[MethodImpl(MethodImplOptions.NoInlining)]
			set
			{
			}
		}

		public string Column4
		{
			[MethodImpl(MethodImplOptions.NoInlining)]
			get
			{
				return default(string);
			}
			[MethodImpl(MethodImplOptions.NoInlining)]
			set
			{
			}
		}

		public string Column5
		{
			[MethodImpl(MethodImplOptions.NoInlining)]
			get
			{
				return default(string);
			}
			[MethodImpl(MethodImplOptions.NoInlining)]
			set
			{
			}
		}

		public string Column6
		{
			[MethodImpl(MethodImplOptions.NoInlining)]
			get
			{
				return default(string);
			}
			[MethodImpl(MethodImplOptions.NoInlining)]
			set
			{
			}
		}

		public string Column7
		{
			[MethodImpl(MethodImplOptions.NoInlining)]
			get
			{
				return default(string);
			}
			[MethodImpl(MethodImplOptions.NoInlining)]
			set
			{
			}
		}

		public string Column8
		{
			[MethodImpl(MethodImplOptions.NoInlining)]
			get
			{
				return default(string);
			}
			[MethodImpl(MethodImplOptions.NoInlining)]
			set
			{
			}
		}

		public string Column9
		{
			[MethodImpl(MethodImplOptions.NoInlining)]
			get
			{
				return default(string);
			}
			[MethodImpl(MethodImplOptions.NoInlining)]
			set
			{
			}
		}

		public string Column10
		{
			[MethodImpl(MethodImplOptions.NoInlining)]
			get
			{
				return default(string);
			}
			[MethodImpl(MethodImplOptions.NoInlining)]
			set
			{
			}
		}

		public string Column11
		{
			[MethodImpl(MethodImplOptions.NoInlining)]
			get
			{
				return default(string);
			}
			[MethodImpl(MethodImplOptions.NoInlining)]
			set
			{
			}
		}

		public string Column12
		{
			[MethodImpl(MethodImplOptions.NoInlining)]
			get
			{
				return default(string);
			}
			[MethodImpl(MethodImplOptions.NoInlining)]
			set
			{
			}
		}

		public string Column13
		{
			[MethodImpl(MethodImplOptions.NoInlining)]
			get
			{
				return default(string);
			}
			[MethodImpl(MethodImplOptions.NoInlining)]
			set
			{
			}
		}

		public string Column14
		{
			[MethodImpl(MethodImplOptions.NoInlining)]
			get
			{
				return default(string);
			}
			[MethodImpl(MethodImplOptions.NoInlining)]
			set
			{
			}
		}

		public string Column15
		{
			[MethodImpl(MethodImplOptions.NoInlining)]
			get
			{
				return default(string);
			}
			[MethodImpl(MethodImplOptions.NoInlining)]
			set
			{
			}
		}

		public string Column16
		{
			[MethodImpl(MethodImplOptions.NoInlining)]
			get
			{
				return default(string);
			}
			[MethodImpl(MethodImplOptions.NoInlining)]
			set
			{
			}
		}

		public string Column17
		{
			[MethodImpl(MethodImplOptions.NoInlining)]
			get
			{
				return default(string);
			}
			[MethodImpl(MethodImplOptions.NoInlining)]
			set
			{
			}
		}

		public string Column18
		{
			[MethodImpl(MethodImplOptions.NoInlining)]
			get
			{
				return default(string);
			}
			[MethodImpl(MethodImplOptions.NoInlining)]
			set
			{
			}
		}

		public string Column19
		{
			[MethodImpl(MethodImplOptions.NoInlining)]
			get
			{
				return default(string);
			}
			[MethodImpl(MethodImplOptions.NoInlining)]
			set
			{
			}
		}

		public string Column20
		{
			[MethodImpl(MethodImplOptions.NoInlining)]
			get
			{
				return default(string);
			}
			[MethodImpl(MethodImplOptions.NoInlining)]
			set
			{
			}
		}

		public string Column21
		{
			[MethodImpl(MethodImplOptions.NoInlining)]
			get
			{
				return default(string);
			}
			[MethodImpl(MethodImplOptions.NoInlining)]
			set
			{
			}
		}

		public string Column22
		{
			[MethodImpl(MethodImplOptions.NoInlining)]
			get
			{
				return default(string);
			}
			[MethodImpl(MethodImplOptions.NoInlining)]
			set
			{
			}
		}

		public string Column23
		{
			[MethodImpl(MethodImplOptions.NoInlining)]
			get
			{
				return default(string);
			}
			[MethodImpl(MethodImplOptions.NoInlining)]
			set
			{
			}
		}

		public string Column24
		{
			[MethodImpl(MethodImplOptions.NoInlining)]
			get
			{
				return default(string);
			}
			[MethodImpl(MethodImplOptions.NoInlining)]
			set
			{
			}
		}

		public string Column25
		{
			[MethodImpl(MethodImplOptions.NoInlining)]
			get
			{
				return default(string);
			}
			[MethodImpl(MethodImplOptions.NoInlining)]
			set
			{
			}
		}

		public string Column26
		{
			[MethodImpl(MethodImplOptions.NoInlining)]
			get
			{
				return default(string);
			}
			[MethodImpl(MethodImplOptions.NoInlining)]
			set
			{
			}
		}

		public string Column27
		{
			[MethodImpl(MethodImplOptions.NoInlining)]
			get
			{
				return default(string);
			}
			[MethodImpl(MethodImplOptions.NoInlining)]
			set
			{
			}
		}

		public string Column28
		{
			[MethodImpl(MethodImplOptions.NoInlining)]
			get
			{
				return default(string);
			}
			[MethodImpl(MethodImplOptions.NoInlining)]
			set
			{
			}
		}

		public string Column29
		{
			[MethodImpl(MethodImplOptions.NoInlining)]
			get
			{
				return default(string);
			}
			[MethodImpl(MethodImplOptions.NoInlining)]
			set
			{
			}
		}

		public string Column30
		{
			[MethodImpl(MethodImplOptions.NoInlining)]
			get
			{
				return default(string);
			}
			[MethodImpl(MethodImplOptions.NoInlining)]
			set
			{
			}
		}
	}
	/// <summary>
	/// List_columns is static, so a caller obtains the column list without creating an instance.
	/// </summary>
	internal class C_Liste_Labo_Plomb_Colonnes
	{
		[MethodImpl(MethodImplOptions.NoInlining)]
		public C_Liste_Labo_Plomb_Colonnes()
		{
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		public static List<C_Columns_Traduction> List_columns()
		{
			return default(List<C_Columns_Traduction>);
		}
	}

	/// <summary>
	/// Same shape as the previous provider: a static List_columns returning C_Columns_Traduction
	/// entries.
	/// </summary>
	internal class C_Liste_Labo_Amiante_Colonnes
	{
		[MethodImpl(MethodImplOptions.NoInlining)]
		public C_Liste_Labo_Amiante_Colonnes()
		{
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		public static List<C_Columns_Traduction> List_columns()
		{
			return default(List<C_Columns_Traduction>);
		}
	}

	/// <summary>
	/// Threshold editor with a name text box, two numeric spinners, save and cancel buttons, and
	/// one Validating handler per spinner.
	/// </summary>
	[global::Microsoft.VisualBasic.CompilerServices.DesignerGenerated]
	internal class FrameParam_Modif_Seuil_Plomb : Form
	{
		private IContainer components;

		[AccessedThroughProperty("TxtNom")]
		private TextBox _TxtNom;

		[AccessedThroughProperty("BtnEnregistrer")]
		private vButton _BtnEnregistrer;

		[AccessedThroughProperty("VLabel40")]
		private Label _VLabel40;

		[AccessedThroughProperty("VLabel36")]
		private Label _VLabel36;

		[AccessedThroughProperty("BtnAnnuler")]
		private vButton _BtnAnnuler;

		[AccessedThroughProperty("Label1")]
		private Label _Label1;

		[AccessedThroughProperty("NudSeuilMaxUn")]
		private NumericUpDown _NudSeuilMaxUn;

		[AccessedThroughProperty("NudSeuilMaxDeux")]
		private NumericUpDown _NudSeuilMaxDeux;

		private C_Donnees_Seuils_Plomb _seuil;

		/// <summary>
		/// disposing is true only on an explicit Dispose call, not from a finalizer, so the
		/// component container is released only then; base.Dispose runs in both cases and frees the
		/// window.
		/// </summary>
		[MethodImpl(MethodImplOptions.NoInlining)]
		[DebuggerNonUserCode]
		protected override void Dispose(bool disposing)
		{
			if (disposing && components != null)
			{
				components.Dispose();
			}
			base.Dispose(disposing);
		}

		[DebuggerStepThrough]
		[MethodImpl(MethodImplOptions.NoInlining)]
		private void InitializeComponent()
		{
		}

		internal virtual TextBox TxtNom
		{
			[MethodImpl(MethodImplOptions.NoInlining)]
			get
			{
				return default(TextBox);
			}
			[MethodImpl(MethodImplOptions.NoInlining | MethodImplOptions.Synchronized)]
			set
			{
			}
		}

		internal virtual vButton BtnEnregistrer
		{
			[MethodImpl(MethodImplOptions.NoInlining)]
			get
			{
				return default(vButton);
			}
			[MethodImpl(MethodImplOptions.NoInlining | MethodImplOptions.Synchronized)]
			set
			{
			}
		}

		internal virtual Label VLabel40
		{
			[MethodImpl(MethodImplOptions.NoInlining)]
			get
			{
				return default(Label);
			}
			[MethodImpl(MethodImplOptions.NoInlining | MethodImplOptions.Synchronized)]
			set
			{
			}
		}

		internal virtual Label VLabel36
		{
			[MethodImpl(MethodImplOptions.NoInlining)]
			get
			{
				return default(Label);
			}
			[MethodImpl(MethodImplOptions.NoInlining | MethodImplOptions.Synchronized)]
			set
			{
			}
		}

		internal virtual vButton BtnAnnuler
		{
			[MethodImpl(MethodImplOptions.NoInlining)]
			get
			{
				return default(vButton);
			}
			[MethodImpl(MethodImplOptions.NoInlining | MethodImplOptions.Synchronized)]
			set
			{
			}
		}

		internal virtual Label Label1
		{
			[MethodImpl(MethodImplOptions.NoInlining)]
			get
			{
				return default(Label);
			}
			[MethodImpl(MethodImplOptions.NoInlining | MethodImplOptions.Synchronized)]
			set
			{
			}
		}

		internal virtual NumericUpDown NudSeuilMaxUn
		{
			[MethodImpl(MethodImplOptions.NoInlining)]
			get
			{
				return default(NumericUpDown);
			}
			[MethodImpl(MethodImplOptions.NoInlining | MethodImplOptions.Synchronized)]
			set
			{
			}
		}

		internal virtual NumericUpDown NudSeuilMaxDeux
		{
			[MethodImpl(MethodImplOptions.NoInlining)]
			get
			{
				return default(NumericUpDown);
			}
			[MethodImpl(MethodImplOptions.NoInlining | MethodImplOptions.Synchronized)]
			set
			{
			}
		}

		public C_Donnees_Seuils_Plomb Seuil
		{
			[MethodImpl(MethodImplOptions.NoInlining)]
			get
			{
				return default(C_Donnees_Seuils_Plomb);
			}
			[MethodImpl(MethodImplOptions.NoInlining)]
			set
			{
			}
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		public FrameParam_Modif_Seuil_Plomb(C_Donnees_Seuils_Plomb seuil)
		{
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		private void Frm_Modif_Produits_Load(object sender, EventArgs e)
		{
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		private void BtnEnregistrer_Click(object sender, EventArgs e)
		{
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		private void TxtSeuilMaxUn_Validating(object sender, CancelEventArgs e)
		{
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		private void TxtSeuilMaxDeux_Validating(object sender, CancelEventArgs e)
		{
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		private void Btn_Annuler_Click(object sender, EventArgs e)
		{
		}
	}
	/// <summary>
	/// Modal editor for the Min and Max of one bracket; the caller reads DialogResult after it
	/// closes to know whether the bracket was changed.
	/// </summary>
	[global::Microsoft.VisualBasic.CompilerServices.DesignerGenerated]
	internal class FrameParam_Modif_Tranche_Metier : Form
	{
		private IContainer components;

		[AccessedThroughProperty("BtnEnregistrer")]
		private vButton _BtnEnregistrer;

		[AccessedThroughProperty("LblMin")]
		private Label _LblMin;

		[AccessedThroughProperty("LblMax")]
		private Label _LblMax;

		[AccessedThroughProperty("BtnAnnuler")]
		private vButton _BtnAnnuler;

		[AccessedThroughProperty("NudMin")]
		private NumericUpDown _NudMin;

		[AccessedThroughProperty("NudMax")]
		private NumericUpDown _NudMax;

		/// <summary>
		/// Holds the caller's own object rather than a copy, because the save handler assigns to
		/// its Min and Max through the property. It could not do that on a struct returned by a
		/// property, so edits land in the caller's instance.
		/// </summary>
		private C_Donnees_Tranches_Metiers _tranche;

		/// <summary>
		/// The container is released only on an explicit Dispose, never from a finalizer, and the
		/// base form is disposed afterwards in every case.
		/// </summary>
		[MethodImpl(MethodImplOptions.NoInlining)]
		[DebuggerNonUserCode]
		protected override void Dispose(bool disposing)
		{
			if (disposing && components != null)
			{
				components.Dispose();
			}
			base.Dispose(disposing);
		}

		/// <summary>
		/// Builds two labelled spinners and two buttons, then wires the handlers. Both spinners
		/// keep the default Minimum of zero, take a Maximum of 1000000 and show two decimals.
		/// Annuler has CausesValidation off, so clicking it does not fire the spinners' Validating
		/// handlers. The Load handler is attached here, which is why the bounds reach the spinners
		/// only when the form is first shown. Suspend and ResumeLayout batch the layout work while
		/// the controls are being added.
		/// </summary>
		[DebuggerStepThrough]
		[MethodImpl(MethodImplOptions.NoInlining)]
		private void InitializeComponent()
		{
			this.LblMin = new Label();
			this.NudMin = new NumericUpDown();
			this.LblMax = new Label();
			this.NudMax = new NumericUpDown();
			this.BtnEnregistrer = new vButton();
			this.BtnAnnuler = new vButton();
			this.SuspendLayout();
			this.LblMin.Location = new System.Drawing.Point(12, 16);
			this.LblMin.Name = "LblMin";
			this.LblMin.Text = "Minimum";
			this.NudMin.DecimalPlaces = 2;
			this.NudMin.Location = new System.Drawing.Point(120, 14);
			this.NudMin.Maximum = 1000000;
			this.NudMin.Name = "NudMin";
			this.NudMin.Validating += new CancelEventHandler(this.NudMin_Validating);
			this.LblMax.Location = new System.Drawing.Point(12, 48);
			this.LblMax.Name = "LblMax";
			this.LblMax.Text = "Maximum";
			this.NudMax.DecimalPlaces = 2;
			this.NudMax.Location = new System.Drawing.Point(120, 46);
			this.NudMax.Maximum = 1000000;
			this.NudMax.Name = "NudMax";
			this.NudMax.Validating += new CancelEventHandler(this.NudMax_Validating);
			this.BtnEnregistrer.Location = new System.Drawing.Point(12, 84);
			this.BtnEnregistrer.Name = "BtnEnregistrer";
			this.BtnEnregistrer.Size = new System.Drawing.Size(110, 30);
			this.BtnEnregistrer.Text = "Enregistrer";
			this.BtnEnregistrer.Click += new EventHandler(this.BtnEnregistrer_Click);
			this.BtnAnnuler.CausesValidation = false;
			this.BtnAnnuler.Location = new System.Drawing.Point(130, 84);
			this.BtnAnnuler.Name = "BtnAnnuler";
			this.BtnAnnuler.Size = new System.Drawing.Size(110, 30);
			this.BtnAnnuler.Text = "Annuler";
			this.BtnAnnuler.Click += new EventHandler(this.Btn_Annuler_Click);
			this.ClientSize = new System.Drawing.Size(260, 126);
			this.Controls.Add(this.LblMin);
			this.Controls.Add(this.NudMin);
			this.Controls.Add(this.LblMax);
			this.Controls.Add(this.NudMax);
			this.Controls.Add(this.BtnEnregistrer);
			this.Controls.Add(this.BtnAnnuler);
			this.Name = "FrameParam_Modif_Tranche_Metier";
			this.Text = "Tranche";
			this.Load += new EventHandler(this.Frm_Modif_Tranche_Metier_Load);
			this.ResumeLayout(false);
		}

		/// <summary>
		/// Each control property has a setter marked Synchronized, which locks on the form instance
		/// while the field is assigned.
		/// </summary>
		internal virtual vButton BtnEnregistrer
		{
			[MethodImpl(MethodImplOptions.NoInlining)]
			get
			{
				return _BtnEnregistrer;
			}
			[MethodImpl(MethodImplOptions.NoInlining | MethodImplOptions.Synchronized)]
			set
			{
				_BtnEnregistrer = value;
			}
		}

		internal virtual Label LblMin
		{
			[MethodImpl(MethodImplOptions.NoInlining)]
			get
			{
				return _LblMin;
			}
			[MethodImpl(MethodImplOptions.NoInlining | MethodImplOptions.Synchronized)]
			set
			{
				_LblMin = value;
			}
		}

		internal virtual Label LblMax
		{
			[MethodImpl(MethodImplOptions.NoInlining)]
			get
			{
				return _LblMax;
			}
			[MethodImpl(MethodImplOptions.NoInlining | MethodImplOptions.Synchronized)]
			set
			{
				_LblMax = value;
			}
		}

		internal virtual vButton BtnAnnuler
		{
			[MethodImpl(MethodImplOptions.NoInlining)]
			get
			{
				return _BtnAnnuler;
			}
			[MethodImpl(MethodImplOptions.NoInlining | MethodImplOptions.Synchronized)]
			set
			{
				_BtnAnnuler = value;
			}
		}

		internal virtual NumericUpDown NudMin
		{
			[MethodImpl(MethodImplOptions.NoInlining)]
			get
			{
				return _NudMin;
			}
			[MethodImpl(MethodImplOptions.NoInlining | MethodImplOptions.Synchronized)]
			set
			{
				_NudMin = value;
			}
		}

		internal virtual NumericUpDown NudMax
		{
			[MethodImpl(MethodImplOptions.NoInlining)]
			get
			{
				return _NudMax;
			}
			[MethodImpl(MethodImplOptions.NoInlining | MethodImplOptions.Synchronized)]
			set
			{
				_NudMax = value;
			}
		}

		/// <summary>
		/// Read by Load and by both button handlers; it must be non-null before the form is shown,
		/// or Load throws a NullReferenceException.
		/// </summary>
		public C_Donnees_Tranches_Metiers Tranche
		{
			[MethodImpl(MethodImplOptions.NoInlining)]
			get
			{
				return _tranche;
			}
			[MethodImpl(MethodImplOptions.NoInlining)]
			set
			{
				_tranche = value;
			}
		}

		/// <summary>
		/// Takes the bracket to edit; the spinner values are filled later, in Load, not here.
		/// </summary>
		[MethodImpl(MethodImplOptions.NoInlining)]
		public FrameParam_Modif_Tranche_Metier(C_Donnees_Tranches_Metiers tranche)
		{
			// Controls must exist before anything else touches them, so InitializeComponent comes
			// first; Tranche only needs to be set before Load fires.
			InitializeComponent();
			Tranche = tranche;
		}

		/// <summary>
		/// Runs once, when the form is first shown, and copies the stored bounds into the spinners.
		/// </summary>
		[MethodImpl(MethodImplOptions.NoInlining)]
		private void Frm_Modif_Tranche_Metier_Load(object sender, EventArgs e)
		{
			// Setting NumericUpDown.Value outside the range 0 to 1000000 throws
			// ArgumentOutOfRangeException, so both stored bounds must lie in that range when the
			// form opens.
			NudMin.Value = Tranche.Min;
			NudMax.Value = Tranche.Max;
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		private void BtnEnregistrer_Click(object sender, EventArgs e)
		{
			// Nothing is saved while a bound is refused by its check or the minimum is above the maximum.
			if (!ValidateChildren() || NudMin.Value > NudMax.Value) return;
			// Reached only after both checks pass. For example, Min 10 and Max 5 returns early and
			// leaves the dialog open with nothing written, while 10 and 10 are saved.
			Tranche.Min = NudMin.Value;
			Tranche.Max = NudMax.Value;
			// Setting DialogResult on a modal form already ends ShowDialog; Close does the same
			// when the form was opened without ShowDialog.
			DialogResult = DialogResult.OK;
			Close();
		}

		/// <summary>
		/// Called by ValidateChildren when saving and when focus leaves the spinner. Setting Cancel
		/// keeps focus in the control and makes ValidateChildren return false.
		/// </summary>
		[MethodImpl(MethodImplOptions.NoInlining)]
		private void NudMin_Validating(object sender, CancelEventArgs e)
		{
			// Parses the raw text with the current culture rather than reading Value. Empty text
			// or letters fail the parse, so Cancel becomes true and saving is blocked.
			e.Cancel = !decimal.TryParse(NudMin.Text, out _);
		}

		/// <summary>
		/// Same parse check as the minimum, applied to the maximum spinner's text.
		/// </summary>
		[MethodImpl(MethodImplOptions.NoInlining)]
		private void NudMax_Validating(object sender, CancelEventArgs e)
		{
			e.Cancel = !decimal.TryParse(NudMax.Text, out _);
		}

        /// <summary>
        /// Restores both spinners from the stored bracket and closes without touching the bracket
        /// itself.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        private void Btn_Annuler_Click(object sender, EventArgs e)
        {
            // The bounds entered are dropped: the fields show the bracket again, so that closing,
            // which validates them, is not refused.
            NudMin.Value = Tranche.Min;
            NudMax.Value = Tranche.Max;
            // Cancel tells the caller that Min and Max on the bracket were left as they were.
            DialogResult = DialogResult.Cancel;
            Close();
        }
	}
}
