/*
 * Keeps one static list of C_EP_Commentaires shared by every caller. EP_Commentaires runs
 * Creer_EP_Commentaires on a read that finds the field null; EP_Commentaires_SansCreation reads or
 * replaces the field directly.
 */
using System.Collections.Generic;

namespace Torlavo.Virtualisation
{
	internal class Liste_EP_Commentaires
	{
		private static List<C_EP_Commentaires> _EP_Commentaires;

		public static List<C_EP_Commentaires> EP_Commentaires
		{
			get
			{
				// Creation runs only while the field is null, so a list assigned through either
				// setter comes back unchanged.
				if (_EP_Commentaires == null)
				{
					Creer_EP_Commentaires();
				}
				return _EP_Commentaires;
			}
			set
			{
				_EP_Commentaires = value;
			}
		}

		public static List<C_EP_Commentaires> EP_Commentaires_SansCreation
		{
			get
			{
				return _EP_Commentaires;
			}
			set
			{
				_EP_Commentaires = value;
			}
		}

		public static void Creer_EP_Commentaires()
		{
		}
	}
}
