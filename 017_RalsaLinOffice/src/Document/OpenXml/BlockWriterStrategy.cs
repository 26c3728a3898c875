/*
 * Writes a block collection's XML now and queues writing its relationships part for later, reusing
 * relationships preserved on a header or footer.
 */
using System.Collections.Generic;
using RalsaLin.Office.Collections;
using RalsaLin.Office.Document.OpenXml.Preservation;
using RalsaLin.Office.OpenXml.Xml;

namespace RalsaLin.Office.Document.OpenXml
{
    internal sealed class BlockWriterStrategy : BlockWriterStrategyBase
    {
        public BlockWriterStrategy(WriteContext writeContext) : base(writeContext, new List<KeyValuePair<string, Relationship>>(), 2147483647) { }

        public void Write(XWriter writer, BlockCollection blocks, string fileName)
        {
            WriteBlocks(writer, blocks, null);
            // Relationships are not written here; the write for fileName waits on PostponedActions
            // until those actions run.
            PostponedActions.Push(() => WriteRels(fileName, blocks));
        }

        /// <summary>
        /// Returns null unless the blocks belong to a HeaderFooter whose Tag holds
        /// HeaderFooterPreservationData.
        /// </summary>
        protected override ReadOnlyDictionary<string, Relationship> GetPreservedRels(BlockCollection blocks)
        {
            var headerFooter = blocks.Parent as HeaderFooter;
            if (headerFooter == null)
                return null;
            var preservationData = headerFooter.Tag as HeaderFooterPreservationData;
            if (preservationData != null)
                return preservationData.Rels;
            return null;
        }
    }
}
