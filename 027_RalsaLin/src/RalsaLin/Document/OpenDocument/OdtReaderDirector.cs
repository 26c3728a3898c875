/*
 * Reads an ODT package into a DocumentModel by reading the manifest, meta, styles and content
 * parts in that order. Each part's reader receives the same OdtReaderContext, so later readers see
 * whatever earlier ones stored there. A part that is missing, or that lacks its root element, is
 * skipped without error.
 */
using RalsaLin.Document.OpenDocument.Processing;
using RalsaLin.Xml;

namespace RalsaLin.Document.OpenDocument
{
	internal sealed class OdtReaderDirector : OdtPackageDirector
	{
		private readonly OdtReaderContext context;
		private readonly bool preserveTemplate;

		public OdtReaderDirector(OdtPackageBuilderBase builder, DocumentModel document, bool preserveTemplate) : base(builder)
		{
			this.preserveTemplate = preserveTemplate;
			this.context = new OdtReaderContext(document, builder);
		}

		private void ReadPart(string part, string mainNode, System.Action<OdtXmlTextReader> readAction)
		{
			// A missing part returns quietly. Otherwise the XML reader is disposed once readAction
			// returns, so the action must finish all reading of the part inside the call.
			if (!Builder.TryGetPart(part, out var stream))
				return;
			using (var reader = new OdtXmlTextReader(stream))
			{
				// Advances to the root element; reaching the end of the stream without it skips the
				// part.
				do
				{
					if (!reader.Read())
						return;
				} while (reader.Name != mainNode);

				readAction(reader);
			}
		}

		public override void Construct()
		{
			// Order matters: styles must be read before content so the shared context already
			// holds them when content.xml is processed.
			ReadPart(Manifest, "manifest:manifest", reader => ManifestContentReader.ReadManifest(reader, context));
			ReadPart(MetaXml, "office:document-meta", reader => MetaContentReader.ReadMeta(reader, context));
			ReadPart(StylesXml, "office:document-styles", reader =>
			{
				DocumentStyleReader.ReadDocumentStyles(reader, context);
			});
			ReadPart(ContentXml, "office:document-content", reader => DocumentContentReader.ReadDocument(reader, context));
		}
	}
}
