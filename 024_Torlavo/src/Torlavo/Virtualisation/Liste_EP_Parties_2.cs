/*
 * Keeps one static List of C_EP_Parties_2. Reading EP_Parties_2 calls Creer_EP_Parties_2 first if
 * the field is null.
 */
using System.Collections.Generic;

namespace Torlavo.Virtualisation
{
	internal class Liste_EP_Parties_2
	{
		private static List<C_EP_Parties_2> _EP_Parties_2;

		public static List<C_EP_Parties_2> EP_Parties_2
		{
			get
			{
				if (_EP_Parties_2 == null)
				{
					Creer_EP_Parties_2();
				}
				return _EP_Parties_2;
			}
			set
			{
				_EP_Parties_2 = value;
			}
		}

		/// <summary>
		/// Shares the field with EP_Parties_2 but never triggers creation.
		/// </summary>
		public static List<C_EP_Parties_2> EP_Parties_2_SansCreation
		{
			get
			{
				return _EP_Parties_2;
			}
			set
			{
				_EP_Parties_2 = value;
			}
		}

		public static void Creer_EP_Parties_2()
		{
		}
	}
}
