/*
 * Keeps a static List of C_EP_Incdices_Force. Reading EP_Incdices_Force calls
 * Creer_EP_Incdices_Force first if the field is null.
 */
using System.Collections.Generic;

namespace Torlavo.Virtualisation
{
	internal class Liste_EP_Incdices_Force
	{
		private static List<C_EP_Incdices_Force> _EP_Incdices_Force;

		public static List<C_EP_Incdices_Force> EP_Incdices_Force
		{
			get
			{
				if (_EP_Incdices_Force == null)
				{
					Creer_EP_Incdices_Force();
				}
				return _EP_Incdices_Force;
			}
			set
			{
				_EP_Incdices_Force = value;
			}
		}

		/// <summary>
		/// Shares the backing field with EP_Incdices_Force but skips the creation step, so it may
		/// return null.
		/// </summary>
		public static List<C_EP_Incdices_Force> EP_Incdices_Force_SansCreation
		{
			get
			{
				return _EP_Incdices_Force;
			}
			set
			{
				_EP_Incdices_Force = value;
			}
		}

		public static void Creer_EP_Incdices_Force()
		{
		}
	}
}
