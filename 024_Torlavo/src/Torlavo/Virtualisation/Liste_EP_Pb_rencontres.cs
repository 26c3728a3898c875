/*
 * Keeps one static List of C_EP_Pb_rencontres. EP_Pb_rencontres runs Creer_EP_Pb_rencontres on a
 * read that finds the field null.
 */
using System.Collections.Generic;

namespace Torlavo.Virtualisation
{
	internal class Liste_EP_Pb_rencontres
	{
		private static List<C_EP_Pb_rencontres> _EP_Pb_rencontres;

		public static List<C_EP_Pb_rencontres> EP_Pb_rencontres
		{
			get
			{
				if (_EP_Pb_rencontres == null)
				{
					Creer_EP_Pb_rencontres();
				}
				return _EP_Pb_rencontres;
			}
			set
			{
				_EP_Pb_rencontres = value;
			}
		}

		/// <summary>
		/// Uses the same backing field but skips creation, so it can observe null. Setting it
		/// replaces the list for EP_Pb_rencontres too.
		/// </summary>
		public static List<C_EP_Pb_rencontres> EP_Pb_rencontres_SansCreation
		{
			get
			{
				return _EP_Pb_rencontres;
			}
			set
			{
				_EP_Pb_rencontres = value;
			}
		}

		public static void Creer_EP_Pb_rencontres()
		{
		}
	}
}
