/*
 * Value pair holding a drop cap's line count and length.
 */
namespace RalsaLin.Document.OpenDocument.Models
{
	internal struct OdtDropCapProperties
	{
		public int Lines
		{
			get;
			set;
		}

		public int Length
		{
			get;
			set;
		}
	}
}
