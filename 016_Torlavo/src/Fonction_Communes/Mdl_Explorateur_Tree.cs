/*
 * Static module with two tree and path helpers. Both return null whatever they are given, and the
 * ref TreeView and TreeNode are left as passed.
 */
using System.Runtime.CompilerServices;
using System.Windows.Forms;
using Microsoft.VisualBasic;
using Microsoft.VisualBasic.CompilerServices;

namespace Torlavo.Fonction_Communes;

[StandardModule]
public sealed class Mdl_Explorateur_Tree
{
	[MethodImpl(MethodImplOptions.NoInlining)]
	public static TreeNode TORLAVO_ExpTree_Explorateur_Windows_Get_Nodes(ref TreeView ExpTree_Explorateur_Windows, ref TreeNode ExpTree_Explorateur_Windows_selected_nod, string _repertoire_d_exploration)
	{
		return null;
	}

	[MethodImpl(MethodImplOptions.NoInlining)]
	public static string TORLAVO_ExpTree_Explorateur_Windows_DesktopDirectoryPath()
	{
		return null;
	}
}
