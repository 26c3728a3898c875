/*
 * Base for classes that drive a package builder. It holds the builder along with the well-known
 * part paths and OpenDocument namespace URIs, and subclasses implement Construct to read or write
 * parts through Builder.
 */
using RalsaLin.Document.OpenDocument.Models;

namespace RalsaLin.Document.OpenDocument
{
	internal abstract class OdtPackageDirector
	{
		public OdtPackageDirector(OdtPackageBuilderBase builder)
		{
			Builder = builder;
		}

		public const string ContentXml = "/content.xml";
		/// <summary>
		/// Part paths begin with "/"; the reader passes them unchanged to TryGetPart.
		/// </summary>
		public const string MainRoot = "/";
		public const string ManifesRdf = "/manifest.rdf";
		public const string Manifest = "/META-INF/manifest.xml";
		public const string MetaXml = "/meta.xml";
		public const string MimeType = "/mimetype";
		public const string Pictures = "/Pictures";
		protected const string MetaNamespace = "urn:oasis:names:tc:opendocument:xmlns:meta:1.0";
		/// <summary>
		/// Common start of the OpenDocument namespace URIs, as seen in the manifest and meta
		/// namespaces below.
		/// </summary>
		public const string SchemasPrefix = "urn:oasis:names:tc:opendocument:xmlns:";
		public const string SettingsXml = "/settings.xml";
		public const string StylesXml = "/styles.xml";
		public const string XmlnsManifestSchema = "urn:oasis:names:tc:opendocument:xmlns:manifest:1.0";

		public abstract void Construct();

		protected OdtPackageBuilderBase Builder;
	}
}
