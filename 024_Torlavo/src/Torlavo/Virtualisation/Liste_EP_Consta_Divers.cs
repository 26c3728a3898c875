/*
 * Holds one static list of C_EP_Consta_Divers. EP_Consta_Divers creates it on a read that finds
 * the field null, by calling Creer_EP_Consta_Divers. EP_Consta_Divers_SansCreation reads or writes
 * the field directly.
 */
using System.Collections.Generic;

namespace Torlavo.Virtualisation
{
	internal class Liste_EP_Consta_Divers
	{
		private static List<C_EP_Consta_Divers> _EP_Consta_Divers;

		public static List<C_EP_Consta_Divers> EP_Consta_Divers
		{
			get
			{
				if (_EP_Consta_Divers == null)
				{
					Creer_EP_Consta_Divers();
				}
				return _EP_Consta_Divers;
			}
			set
			{
				_EP_Consta_Divers = value;
			}
		}

		public static List<C_EP_Consta_Divers> EP_Consta_Divers_SansCreation
		{
			get
			{
				return _EP_Consta_Divers;
			}
			set
			{
				_EP_Consta_Divers = value;
			}
		}

		public static void Creer_EP_Consta_Divers()
		{
		}
	}
}
