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
	/// The parent form is optional and null by default. Always returns null as written, so callers
	/// must not use the result without a check.
	/// </summary>
	[MethodImpl(MethodImplOptions.NoInlining)]
	public static Form Open_Frame_Simple_avancee(Form localFrameObject, Form __frm_parent = null)
	{
		return null;
	}
}
