/*
 * Holds one static list of C_EP_InsectesTER in the field _EP_Insectes. EP_Insectes calls
 * Creer_EP_Insectes when that field is null; EP_Insectes_SansCreation reads it as it stands.
 */
using System.Collections.Generic;

namespace Torlavo.Virtualisation
{
	internal class Liste_EP_InsectesTER
	{
		private static List<C_EP_InsectesTER> _EP_Insectes;

		public static List<C_EP_InsectesTER> EP_Insectes
		{
			get
			{
				if (_EP_Insectes == null)
				{
					Creer_EP_Insectes();
				}
				return _EP_Insectes;
			}
			set
			{
				_EP_Insectes = value;
			}
		}

		public static List<C_EP_InsectesTER> EP_Insectes_SansCreation
		{
			get
			{
				return _EP_Insectes;
			}
			set
			{
				_EP_Insectes = value;
			}
		}

		public static void Creer_EP_Insectes()
		{
		}
	}
}
