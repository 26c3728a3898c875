/*
 * Keeps one static, program-wide list of records, which stays null until assigned through the
 * property, whatever instances exist.
 */
using System.Collections.Generic;
using MySql.Data.MySqlClient;

namespace Torlavo.Virtualisation
{
	public class Liste_Tarif_actuels
	{
		private static List<C_Tarif_actuels> _Tarif_actuels;

		public Liste_Tarif_actuels()
		{

		}

		public static void Creer_Liste_Tarif_actuels()
		{

		}

		public static List<C_Tarif_actuels> Tarif_actuels { get => _Tarif_actuels; set => _Tarif_actuels = value; }

		
	}
}
