/*
 * Code side of the Frm_Patienter form. The constructor runs the designer half's
 * InitializeComponent, and afficher_formulaire is a plain flag that the property stores and
 * returns unchanged.
 */
using System;
using System.Runtime.CompilerServices;
using System.Windows.Forms;

namespace Torlavo.Fonction_Communes
{
	public partial class Frm_Patienter : Form
	{
		/// <summary>
		/// False until something sets it.
		/// </summary>
		private bool _afficher_formulaire;

		public bool afficher_formulaire
		{
			[MethodImpl(MethodImplOptions.NoInlining)]
			get
			{
				return _afficher_formulaire;
			}
			[MethodImpl(MethodImplOptions.NoInlining)]
			set
			{
				_afficher_formulaire = value;
			}
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		public Frm_Patienter()
		{
			InitializeComponent();
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		public void Traduction(C_Langues_Logiciel.C_Langue_Logiciel _Langue)
		{
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		public void MettreAJourMessage(string message)
		{
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		private void Frm_Patienter_Load(object sender, EventArgs e)
		{
		}
	}
}
