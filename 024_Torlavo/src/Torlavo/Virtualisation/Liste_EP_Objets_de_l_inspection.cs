/*
 * Keeps a single static List of C_EP_Objets_de_l_inspection. EP_Objets_de_l_inspection calls
 * Creer_EP_Objets_de_l_inspection on a read that finds the field null, then returns it.
 */
using System.Collections.Generic;

namespace Torlavo.Virtualisation
{
	internal class Liste_EP_Objets_de_l_inspection
	{
		private static List<C_EP_Objets_de_l_inspection> _EP_Objets_de_l_inspection;

		public static List<C_EP_Objets_de_l_inspection> EP_Objets_de_l_inspection
		{
			get
			{
				if (_EP_Objets_de_l_inspection == null)
				{
					Creer_EP_Objets_de_l_inspection();
				}
				return _EP_Objets_de_l_inspection;
			}
			set
			{
				_EP_Objets_de_l_inspection = value;
			}
		}

		/// <summary>
		/// Reads and writes the same field without creation, so a null field is returned as null. A
		/// value set here is also what the main property returns.
		/// </summary>
		public static List<C_EP_Objets_de_l_inspection> EP_Objets_de_l_inspection_SansCreation
		{
			get
			{
				return _EP_Objets_de_l_inspection;
			}
			set
			{
				_EP_Objets_de_l_inspection = value;
			}
		}

		public static void Creer_EP_Objets_de_l_inspection()
		{
		}
	}
}
