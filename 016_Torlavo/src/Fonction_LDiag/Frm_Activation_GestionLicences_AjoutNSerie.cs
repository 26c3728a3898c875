/*
 * Defines a Windows Forms dialog holding five serial text boxes, two VIBlend buttons, a link
 * label, a logo, a picture box and two labels. The constructor subscribes Frm_Activation_Load to
 * Load, stores the caller's flag in Changer_num_licence, then calls InitializeComponent. Each
 * control property returns null from its getter and keeps nothing passed to its setter, so code
 * that goes through these properties never reaches the private underscore fields. Other code can
 * reach the form through the public numero_serie_valide field and the public Traduction and
 * Charger_num_serie methods.
 */
using System;
using System.ComponentModel;
using System.Diagnostics;
using System.Management;
using System.Runtime.CompilerServices;
using System.Windows.Forms;
using Torlavo.Fonction_Communes;
using Microsoft.VisualBasic;
using Microsoft.VisualBasic.CompilerServices;
using VIBlend.WinForms.Controls;

namespace Torlavo.Fonction_LDiag
{
	/// <summary>
	/// The DesignerGenerated attribute from the Visual Basic compiler services marks this form as a
	/// designer-managed form.
	/// </summary>
	[DesignerGenerated]
	internal class Frm_Activation_GestionLicences_AjoutNSerie : Form
	{
		/// <summary>
		/// Container for designer components; no method of this class assigns it, so it stays null.
		/// </summary>
		private IContainer components;

		private TextBox _TextSerie1;

		private vButton _btn_chercher_serie;

		private vButton _btn_continuer;

		private TextBox _TextSerie2;

		private TextBox _TextSerie3;

		private TextBox _TextSerie4;

		private Label _Lbl_Evaluation_tittre_ligiciel;

		private Panel _Panel1;

		private Panel _Panel2;

		private PictureBox _PictureBoxLogo;

		private PictureBox _pic_num_serie_valide;

		private LinkLabel _LinkLabel_commander;

		private TextBox _TextSerie5;

		private Label _Label1;

		/// <summary>
		/// Public and writable from outside the form; no method of this class assigns it, so it
		/// keeps its null default until other code sets it.
		/// </summary>
		public string numero_serie_valide;

		/// <summary>
		/// Set once from the constructor argument and not changed afterwards by any method of this
		/// class.
		/// </summary>
		private bool Changer_num_licence;

		/// <summary>
		/// The getter returns null whatever was assigned, because the setter stores nothing;
		/// reading TextSerie1 yields null rather than _TextSerie1.
		/// </summary>
		internal virtual TextBox TextSerie1
		{
			[MethodImpl(MethodImplOptions.NoInlining)]
			get
			{
				return null;
			}
			// Synchronized on an instance member takes a lock on this form object for the duration
			// of each set call.
			[MethodImpl(MethodImplOptions.Synchronized | MethodImplOptions.NoInlining)]
			set
			{
			}
		}

		/// <summary>
		/// Follows the same pattern as TextSerie1: the getter returns null and the setter keeps
		/// nothing. Every control property below behaves the same way.
		/// </summary>
		internal virtual vButton btn_chercher_serie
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

		internal virtual vButton btn_continuer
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

		internal virtual TextBox TextSerie2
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

		internal virtual TextBox TextSerie3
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

		internal virtual TextBox TextSerie4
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

		internal virtual Label Lbl_Evaluation_tittre_ligiciel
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

		internal virtual Panel Panel1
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

		internal virtual Panel Panel2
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

		internal virtual PictureBox PictureBoxLogo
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

		internal virtual PictureBox pic_num_serie_valide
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

		internal virtual LinkLabel LinkLabel_commander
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

		internal virtual TextBox TextSerie5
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
		public Frm_Activation_GestionLicences_AjoutNSerie(bool _Changer_num_licence)
		{
			// The handler is attached before anything else runs. Load fires when the form is first
			// shown, not during construction.
			Load += Frm_Activation_Load;
			// Stored before InitializeComponent, so the flag already holds the caller's value for
			// any code that runs during initialisation.
			Changer_num_licence = _Changer_num_licence;
			// Runs last in the constructor, after the Load subscription and the flag assignment.
			InitializeComponent();
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		[DebuggerNonUserCode]
		protected override void Dispose(bool disposing)
		{
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		[DebuggerStepThrough]
		private void InitializeComponent()
		{
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		public void Traduction(C_Langues_Logiciel.C_Langue_Logiciel _Langue)
		{
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		public void Charger_num_serie(string numero_serie)
		{
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		private void Frm_Activation_Load(object sender, EventArgs e)
		{
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		private void btn_chercher_serie_Click(object sender, EventArgs e)
		{
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		private void TextSerie1_KeyUp(object sender, KeyEventArgs e)
		{
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		private void TextSerie1_MouseUp(object sender, MouseEventArgs e)
		{
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		private void Construire_num_serie()
		{
		}

		/// <summary>
		/// Always returns true. It reads neither the serial text boxes nor numero_serie_valide, so
		/// any check that relies on it succeeds for every input.
		/// </summary>
		[MethodImpl(MethodImplOptions.NoInlining)]
		private bool tester_numero_serie()
		{
			return true;
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		private void btn_continuer_Click(object sender, EventArgs e)
		{
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		private void lbl_lien_ademe_LinkClicked(object sender, LinkLabelLinkClickedEventArgs e)
		{
		}
	}
}
