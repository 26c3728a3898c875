using System.Runtime.CompilerServices;
using System.Windows.Forms;
using Torlavo.BPU_OPC;
using Torlavo.Controles;
using Torlavo.ExportExcelCalc;
using Torlavo.Fonction_Internet;
using RalsaLin.DAO;
using Torlavo.Properties;
using Microsoft.VisualBasic;
using Microsoft.VisualBasic.CompilerServices;

namespace Torlavo.Fonction_Communes;

[StandardModule]
public sealed class Mdl_Open_frame
{
	/// <summary>
	/// Shows the window (owned by the parent form when one is given, which is optional) and returns it.
	/// </summary>
	[MethodImpl(MethodImplOptions.NoInlining)]
	public static Form Open_Frame_Simple_avancee(Form localFrameObject, Form __frm_parent = null)
	{
		if (__frm_parent != null)
			localFrameObject.Show(__frm_parent);
		else
			localFrameObject.Show();
		return localFrameObject;
	}
}
