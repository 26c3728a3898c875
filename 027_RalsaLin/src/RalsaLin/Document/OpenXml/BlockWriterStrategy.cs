/*
 * Writes a block collection as XML, then queues the writing of its relationships as a postponed
 * action. When the blocks belong to a header or footer, preserved relationships come from that
 * owner's preservation data.
 */
using System.Collections.Generic;
using RalsaLin.Collections;
using RalsaLin.Document.OpenXml.Preservation;
using RalsaLin.OpenXml.Xml;

namespace RalsaLin.Document.OpenXml
{
	internal sealed class BlockWriterStrategy : BlockWriterStrategyBase
	{
		public BlockWriterStrategy(WriteContext writeContext)
			: base(writeContext, new List<KeyValuePair<string, Relationship>>(), int.MaxValue)
		{
		}

		public void Write(XWriter writer, BlockCollection blocks, string fileName)
		{
			this.WriteBlocks(writer, blocks, null);
			
			// Relationships are not written here; the queued lambda captures fileName and blocks
			// for later.
			this.PostponedActions.Push(() => this.WriteRels(fileName, blocks));
		}

		protected override ReadOnlyDictionary<string, Relationship> GetPreservedRels(BlockCollection blocks)
		{
			HeaderFooter headerFooter = blocks.Parent as HeaderFooter;
			// Blocks owned by anything other than a HeaderFooter have no preserved relationships.
			if (headerFooter == null)
			{
				return null;
			}

			// A Tag holding anything else, or nothing, also yields null.
			var preservationData = headerFooter.Tag as HeaderFooterPreservationData;
			if (preservationData != null)
			{
				return preservationData.Rels;
			}

			return null;
		}
	}
}
