/*
 * Adapts a DocumentModel to the rendering library's DocumentBuilder. Create stores the metafile
 * scale factor and default file name, and Build has the options' visitor fill a builder made by
 * DocumentBuilderExtensions.Create, then returns that builder's Document.
 * WriteXpsDocumentProperties copies the document's metadata into XPS package properties: where a
 * built-in property is named it is read directly, otherwise the named custom properties are tried
 * in order. The doc and options given to Create are used by both Build and the property copy.
 */
using System;
using System.Collections.Generic;
using System.IO;
using System.IO.Packaging;

namespace RalsaLin.Office.Document.Rendering
{
	using External.Rendering;
	using External.Rendering.DocumentObjectModel;
	using External.Rendering.Extensions;

	internal sealed partial class GbdDocumentBuilder : DocumentBuilder
	{
		private readonly DocumentModel doc;
		private readonly PaginatorOptions options;

		/// <summary>
		/// Sets MetafileScaleFactor and DefaultFileName on the builder after constructing it with
		/// the document and options.
		/// </summary>
		public static GbdDocumentBuilder Create(DocumentModel doc, double metafileScaleFactor, string defaultFileName, PaginatorOptions options)
		{
			var builder = new GbdDocumentBuilder(doc, options);

			builder.MetafileScaleFactor = metafileScaleFactor;
			builder.DefaultFileName = defaultFileName;

			return builder;
		}

		public override bool IsFullScreen { get { return true; } }

		public override Document Build()
		{
			var builder = DocumentBuilderExtensions.Create(this, options);
			// The visitor walks doc and fills the builder made just above; the Document that
			// builder holds afterwards is the result.
			options.Visitor.VisitDocument(doc, builder);

			return builder.Document;
		}

		public override void WriteXpsDocumentProperties(PackageProperties xpsDocumentProperties)
		{
			DocumentProperties properties = doc.BuiltInProperties;

			// A bare null would also fit the string-only overload below, so the cast selects the
			// overload with the nullable key; a null key sends Category to the custom-key lookup.
			xpsDocumentProperties.Category = GetStringProperty(properties, (BuiltInDocumentProperty?)null, CategoryKey);
			xpsDocumentProperties.ContentStatus = GetStringProperty(properties, BuiltInDocumentProperty.ContentStatus, ContentStatusKey);
			xpsDocumentProperties.ContentType = GetStringProperty(properties, (BuiltInDocumentProperty?)null, ContentTypeKey);
			xpsDocumentProperties.Creator = GetStringProperty(properties, BuiltInDocumentProperty.Author, CreatorKey);
			xpsDocumentProperties.Description = GetStringProperty(properties, BuiltInDocumentProperty.Comments, DescriptionKey);
			xpsDocumentProperties.Identifier = GetStringProperty(properties, (BuiltInDocumentProperty?)null, IdentifierKey);
			xpsDocumentProperties.Keywords = GetStringProperty(properties, BuiltInDocumentProperty.Keywords, KeywordsKey);
			xpsDocumentProperties.Language = GetStringProperty(properties, (BuiltInDocumentProperty?)null, LanguageKey);
			xpsDocumentProperties.LastModifiedBy = GetStringProperty(properties, BuiltInDocumentProperty.LastAuthor, LastModifiedByKey);
			xpsDocumentProperties.Revision = GetStringProperty(properties, BuiltInDocumentProperty.Revision, RevisionKey);
			xpsDocumentProperties.Subject = GetStringProperty(properties, BuiltInDocumentProperty.Subject, SubjectKey);
			xpsDocumentProperties.Title = GetStringProperty(properties, BuiltInDocumentProperty.Title, TitleKey);
			xpsDocumentProperties.Version = GetStringProperty(properties, BuiltInDocumentProperty.Version, VersionKey);

			xpsDocumentProperties.Created = GetDateTimeProperty(properties, BuiltInDocumentProperty.CreationDateTime, CreatedKey);
			xpsDocumentProperties.Modified = GetDateTimeProperty(properties, BuiltInDocumentProperty.RevisionDateTime, ModifiedKey);
			xpsDocumentProperties.LastPrinted = GetDateTimeProperty(properties, BuiltInDocumentProperty.LastPrinted, LastPrintedKey);
		}

		private static string GetStringProperty(DocumentProperties properties, BuiltInDocumentProperty? key, params string[] customKeys)
		{
			// When a built-in key is given, its value is returned as is, and customKeys are not
			// tried even if that value is null.
			return key.HasValue ? properties.GetPropertyValueOrDefault(key.GetValueOrDefault()) : GetStringProperty(properties, customKeys);
		}

		private static string GetStringProperty(DocumentProperties properties, params string[] customKeys)
		{
			foreach (string key in customKeys)
			{
				object value = properties.GetPropertyValue(key).Value0OrDefault;

				if (value != null)
				{
					// A non-string value gives null and later keys are not tried: with keys A and
					// B where A holds the number 5, the result is null even if B holds text.
					return value as string;
				}
			}

			return null;
		}

		private static DateTime? GetDateTimeProperty(DocumentProperties properties, BuiltInDocumentProperty? key, params string[] customKeys)
		{
			if (key.HasValue)
			{
				// The built-in value is converted with a cast here, whereas the custom-key path
				// below uses as.
				return (DateTime?)properties.GetPropertyValueOrDefault(key.GetValueOrDefault());
			}

			object value;

			foreach (string propertyKey in customKeys)
			{
				value = properties.GetPropertyValue(propertyKey).Value0OrDefault;

				if (value != null)
				{
					// As with strings, the first non-null custom value decides, and one that is
					// not a DateTime gives null.
					return value as DateTime?;
				}
			}
			return null;
		}
	}
}
