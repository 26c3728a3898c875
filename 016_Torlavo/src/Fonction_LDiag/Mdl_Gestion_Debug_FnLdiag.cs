/*
 * Backs one static property with a private field. It stays null until Tester_pour_initialiser
 * assigns its instance, and each later assignment replaces the stored reference.
 */
using System.IO.Ports;
using System.Management;
using System.Windows.Forms;
using Light;
using Microsoft.VisualBasic;
using Microsoft.VisualBasic.CompilerServices;
using System.Runtime.CompilerServices;
using Torlavo.Fonction_Communes;
using Torlavo.Plugins;


namespace Torlavo.Fonction_LDiag
{
	/// <summary>
	/// Holds the debug helper that opened the debug window.
	/// </summary>
	[StandardModule]
	public sealed class Mdl_Gestion_Debug_FnLdiag
	{
		private static C_Fonction_Debug_Fn_LDiag_TR _C_Fonction_Debug_Fn_LDiag;

		public static C_Fonction_Debug_Fn_LDiag_TR C_Fonction_Debug_Fn_LDiag
		{
			get
			{
				return _C_Fonction_Debug_Fn_LDiag;
			}
			set
			{
				_C_Fonction_Debug_Fn_LDiag = value;
			}
		}
	}
}
