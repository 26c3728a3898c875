using System.ComponentModel;
using Torlavo.Controles;
using Torlavo.Fonction_Communes;
using Torlavo.Fonction_Communes_Visual_Basic_NET;
using Torlavo.ScriptVBN;
using Microsoft.VisualBasic.CompilerServices;
using global::System;
using global::System.Diagnostics;
using global::System.Drawing;
using global::System.Windows.Forms;

namespace Torlavo.Virtualisation
{
	/// <summary>
	/// Designer-generated form: layout belongs in InitializeComponent through the Windows Forms
	/// designer, not in hand edits.
	/// </summary>
	[DesignerGenerated()]
	class Frm_Question_ajout_dossier : Form
	{
		//Form remplace la classe Dispose pour nettoyer la liste des composants.
		
		[DebuggerNonUserCode()]
		protected override void Dispose(bool disposing)
		{
			try
			{
				if (disposing && components is object)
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
		//REMARQUE: la procédure suivante est requise par le Concepteur Windows Form
		//Elle peut être modifiée en utilisant le Concepteur Windows Form.  
		//Ne la modifiez pas en utilisant l'éditeur de code.
		[DebuggerStepThrough()]
		private void InitializeComponent()
		{
		}

		/// <summary>
		/// Control properties are virtual with a setter so event handlers can be rewired on
		/// assignment; as shown, the getter always returns null.
		/// </summary>
		internal virtual Label Lbl_Question_2
		{
			get
			{
				return default;
			}
			set
			{
			}
		}

		internal virtual TextBox Txt_Question2
		{
			get
			{
				return default;
			}
			set
			{
			}
		}

		internal virtual Button Button1
		{
			get
			{
				return default;
			}
			set
			{
			}
		}

		internal virtual Label Lbl_Question_1
		{
			get
			{
				return default;
			}
			set
			{
			}
		}

		internal virtual TextBox Txt_Question1
		{
			get
			{
				return default;
			}
			set
			{
			}
		}

		/// <summary>
		/// Holds the two answers for the caller; it is a public field, so the caller reads it after
		/// the form closes.
		/// </summary>
		public C_RENSANOR_Question_ajout_dossier _C_RENSANOR_Question_ajout_dossier;
		internal Frm_Question_ajout_dossier() : base()
		{
		}

		/// <summary>
		/// Applies the chosen software language to the labels; call it before showing the form so
		/// the questions appear translated.
		/// </summary>
		public void Traduction(C_Langues_Logiciel.C_Langue_Logiciel _Langue)
		{
		}

		private void OnLoadFrame(object sender, EventArgs e)
		{
		}

		private void Txt_Question1_OnKeyUpTextBox(object sender, KeyEventArgs e)
		{
		}

		private void Txt_Question2_OnKeyUpTextBox(object sender, KeyEventArgs e)
		{
		}

		private void OnButtonClick(object sender, EventArgs e)
		{
		}

		/// <summary>
		/// Kept separate from OnButtonClick so the confirm step can run without a sender or event
		/// arguments.
		/// </summary>
		private void Button1__Click()
		{
		}
	}
}
