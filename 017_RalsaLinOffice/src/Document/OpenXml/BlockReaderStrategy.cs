/*
 * Reads one part's block content into a given BlockCollection and keeps relationships whose
 * targets are not supported. The collection is made current only for the duration of the base
 * read. Unsupported relationships are recorded on the parent HeaderFooter's Tag.
 */
using RalsaLin.Office.Document.OpenXml.Preservation;
using RalsaLin.Office.OpenXml;
using RalsaLin.Office.OpenXml.Xml;

namespace RalsaLin.Office.Document.OpenXml
{
	internal sealed class BlockReaderStrategy : BlockReaderStrategyBase
	{
		public BlockReaderStrategy( ReadContext readContext, BlockCollection items ) : base( readContext, int.MaxValue )
		{
			this.items = items;
		}

		public override void Read( XElement rootElement, string fileName )
		{
			// Begin and End wrap the base read, so the outer collection and its frames are
			// restored once this part is done.
			BlockContext.BeginBlockContent( items );
			base.Read( rootElement, fileName );
			BlockContext.EndBlockContent();
		}

		protected override void PreserveRels()
		{
			HeaderFooterPreservationData data = null;
			foreach( var rel in Relationships )
			{
				var absoluteTarget = ReadContext.RelativeDocumentRelsToAbsolute( rel.Value );
				// A target counts as supported only when it is present in SupportedParts with the
				// value true. A missing entry and a false entry are both kept.
				if( !SupportedParts.TryGetValue( absoluteTarget, out var supported ) || !supported )
				{
					// The data is created lazily, so Tag is set only when at least one
					// relationship needs keeping. If the parent is not a HeaderFooter, the method
					// returns at the first such relationship and records nothing.
					if( data == null )
					{
						var headerFooter = items.Parent as HeaderFooter;
						if( headerFooter == null )
							return;

						data = new HeaderFooterPreservationData();
						headerFooter.Tag = data;
					}

					data.AddRelationship( rel.Key, rel.Value );
				}
			}

			data?.Freeze();
		}

		private readonly BlockCollection items;
	}
}
