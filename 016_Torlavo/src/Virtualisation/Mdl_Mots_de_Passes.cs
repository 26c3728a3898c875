/*
 * The statistics password check always returns true, so every caller proceeds without being asked.
 */
using System.Windows.Forms;
using Microsoft.VisualBasic;
using Microsoft.VisualBasic.CompilerServices;
using Newtonsoft.Json.Linq;
namespace Torlavo.Virtualisation
{
	[StandardModule]
	public sealed class Mdl_Mots_de_Passes
	{
		public static bool Verifier_mot_de_Passe_Statistiques()
		{
			return true;
		}
	}
}
