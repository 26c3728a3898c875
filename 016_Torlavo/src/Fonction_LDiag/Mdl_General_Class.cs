/*
 * Exposes one keyboard entry point that takes a key value and returns without acting on it, so no
 * key has any effect here.
 */
using System.ComponentModel.DataAnnotations;
using System.Diagnostics.CodeAnalysis;
using System.Management;
using System.Runtime.CompilerServices;
using System.Windows.Forms;
using Light;
using Microsoft.VisualBasic;
using Microsoft.VisualBasic.CompilerServices;
using Microsoft.VisualBasic.FileIO;
using MySql.Data.MySqlClient;

namespace Torlavo.Fonction_LDiag
{
	[StandardModule]
	public sealed class Mdl_General_Class
	{
		public static void Gestion_Formulaire_Touches_Clavier(int ValeurTouche)
		{
		}
	}
}
