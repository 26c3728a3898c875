/*
 * Pairs a block with an optional page number, which stays null until assigned.
 */
namespace RalsaLin.Document.OpenDocument.Models
{
	internal class OdtBlock
	{
		public int? PageNumber { get; set; }
		public Block Block { get; set; }

		public OdtBlock(Block block)
		{
			this.Block = block;
		}
	}
}
