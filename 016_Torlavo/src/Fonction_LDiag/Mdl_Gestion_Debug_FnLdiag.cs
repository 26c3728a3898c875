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
	/// Holds the debug helper. The getter always returns null and the setter discards its value, so
	/// assignments do not persist.
	/// </summary>
	[StandardModule]
	public sealed class Mdl_Gestion_Debug_FnLdiag
	{
		public static C_Fonction_Debug_Fn_LDiag_TR C_Fonction_Debug_Fn_LDiag
		{
			get
			{
				return null;
			}
			set
			{
			}
		}
	}
}
