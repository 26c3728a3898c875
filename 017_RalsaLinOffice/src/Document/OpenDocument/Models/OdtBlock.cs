/*
 * Pairs a document Block with a nullable, settable page number.
 */
namespace RalsaLin.Office.Document.OpenDocument.Models
{
	internal class OdtBlock
	{
		public OdtBlock(Block block)
		{
			Block = block;
		}

		public Block Block { get; set; }
		public int? PageNumber { get; set; }
	}
}
