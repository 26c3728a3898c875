/*
 * Holds a single static list of C_EP_Parties_type. EP_Parties_type calls Creer_EP_Parties_type
 * when the field is null, then returns it. EP_Parties_type_SansCreation reads or writes the same
 * field without that call.
 */
using System.Collections.Generic;

namespace Torlavo.Virtualisation
{
	internal class Liste_EP_Parties_type
	{
		private static List<C_EP_Parties_type> _EP_Parties_type;

		public static List<C_EP_Parties_type> EP_Parties_type
		{
			get
			{
				if (_EP_Parties_type == null)
				{
					Creer_EP_Parties_type();
				}
				return _EP_Parties_type;
			}
			set
			{
				_EP_Parties_type = value;
			}
		}

		public static List<C_EP_Parties_type> EP_Parties_type_SansCreation
		{
			get
			{
				return _EP_Parties_type;
			}
			set
			{
				_EP_Parties_type = value;
			}
		}

		public static void Creer_EP_Parties_type()
		{
		}
	}
}
