/*
 * Keeps one static list shared across the whole program; it is null until something assigns the
 * property, and creating instances of the class does not affect it.
 */
using System.Collections.Generic;
using MySql.Data.MySqlClient;

namespace Torlavo.Virtualisation
{
	public class Liste_Ctrl_Gaz_Base_Recomandation
	{
		private static List<C_Ctrl_Gaz_Base_Recomandation> _Ctrl_Gaz_Base_Recomandation;

		public Liste_Ctrl_Gaz_Base_Recomandation()
		{

		}

		public static void Creer_Liste_Ctrl_Gaz_Base_Recomandation()
		{

		}

		public static List<C_Ctrl_Gaz_Base_Recomandation> Ctrl_Gaz_Base_Recomandation { get => _Ctrl_Gaz_Base_Recomandation; set => _Ctrl_Gaz_Base_Recomandation = value; }
    }
}
