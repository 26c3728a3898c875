/*
 * Value-type pair of integers, Lines and Length, for a drop cap.
 */
namespace RalsaLin.Office.Document.OpenDocument.Models
{
	internal struct OdtDropCapProperties
	{
		public int Lines { get; set; }
		public int Length { get; set; }
	}
}
