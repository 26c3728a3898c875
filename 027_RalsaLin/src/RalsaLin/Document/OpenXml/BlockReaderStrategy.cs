/*
 * Reads block content into a given collection and records the part's unsupported relationships.
 * Read wraps the base reading between BeginBlockContent and EndBlockContent, so read blocks land
 * in items and the previous context is restored afterwards.
 */
using RalsaLin.Document.OpenXml.Preservation;
using RalsaLin.OpenXml.Xml;

namespace RalsaLin.Document.OpenXml
{
    internal sealed class BlockReaderStrategy : BlockReaderStrategyBase
    {
        private readonly BlockCollection items;

        public BlockReaderStrategy(ReadContext readContext, BlockCollection items) :
            base(readContext, int.MaxValue)
        {
            this.items = items;
        }

        public override void Read(XElement rootElement, string fileName)
        {
            BlockContext.BeginBlockContent(items);
            base.Read(rootElement, fileName);
            BlockContext.EndBlockContent();
        }

        /// <summary>
        /// Gathers every relationship whose absolute target is missing from SupportedParts or
        /// marked false into preservation data set as the owning HeaderFooter's Tag. The data is
        /// created lazily on the first such relationship, so the Tag is left alone when all
        /// relationships are supported, and nothing is recorded when the parent is not a
        /// HeaderFooter.
        /// </summary>
        protected override void PreserveRels()
        {
            HeaderFooterPreservationData preservedRelationships = null;
            foreach(var rel in Relationships)
            {
                if (!SupportedParts.TryGetValue(ReadContext.RelativeDocumentRelsToAbsolute(rel.Value), out var supported) || !supported)
                {
                    if (preservedRelationships == null)
                    {
                        if (!(items.Parent is HeaderFooter hf))
                        {
                            // Weird, we're not reading a header.
                            return;
                        }
                        hf.Tag = preservedRelationships = new HeaderFooterPreservationData();
                    }
                    preservedRelationships.AddRelationship(rel.Key, rel.Value);
                }
            }

            // Finalise preservation data.
            preservedRelationships?.Freeze();
        }
    }
}
