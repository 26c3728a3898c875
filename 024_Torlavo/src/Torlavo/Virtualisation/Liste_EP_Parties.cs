/*
 * Holds a static list of C_EP_Parties. EP_Parties calls Creer_EP_Parties when the field is null;
 * EP_Parties_SansCreation reads or sets the field directly.
 */
using System.Collections.Generic;

namespace Torlavo.Virtualisation
{
	internal class Liste_EP_Parties
	{
		private static List<C_EP_Parties> _EP_Parties;

		public static List<C_EP_Parties> EP_Parties
		{
			get
			{
				if (_EP_Parties == null)
				{
					Creer_EP_Parties();
				}
				return _EP_Parties;
			}
			set
			{
				_EP_Parties = value;
			}
		}

		public static List<C_EP_Parties> EP_Parties_SansCreation
		{
			get
			{
				return _EP_Parties;
			}
			set
			{
				_EP_Parties = value;
			}
		}

		public static void Creer_EP_Parties()
		{
		}
	}
}
