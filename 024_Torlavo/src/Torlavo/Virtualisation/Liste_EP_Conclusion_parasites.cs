/*
 * Keeps a single static List of C_EP_Conclusion_parasites. Reading EP_Conclusion_parasites calls
 * Creer_EP_Conclusion_parasites when the field is null, then returns the field. The _SansCreation
 * property uses the same field and never triggers creation.
 */
using System.Collections.Generic;

namespace Torlavo.Virtualisation
{
	internal class Liste_EP_Conclusion_parasites
	{
		private static List<C_EP_Conclusion_parasites> _EP_Conclusion_parasites;

		public static List<C_EP_Conclusion_parasites> EP_Conclusion_parasites
		{
			get
			{
				if (_EP_Conclusion_parasites == null)
				{
					Creer_EP_Conclusion_parasites();
				}
				return _EP_Conclusion_parasites;
			}
			set
			{
				_EP_Conclusion_parasites = value;
			}
		}

		/// <summary>
		/// Both setters write the one shared field, so assigning here also changes what
		/// EP_Conclusion_parasites returns.
		/// </summary>
		public static List<C_EP_Conclusion_parasites> EP_Conclusion_parasites_SansCreation
		{
			get
			{
				return _EP_Conclusion_parasites;
			}
			set
			{
				_EP_Conclusion_parasites = value;
			}
		}

		public static void Creer_EP_Conclusion_parasites()
		{
		}
	}
}
