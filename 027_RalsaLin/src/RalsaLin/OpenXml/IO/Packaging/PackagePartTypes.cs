using System;
using System.Diagnostics;
using System.Reflection;
using External.Linq;
using External.Packaging;

namespace RalsaLin.OpenXml.IO.Packaging
{
	/// <summary>
	/// Provides common in-package part types.
	/// </summary>
	internal abstract class PackagePartTypes
	{
		/// <summary>
		/// Specifies the [Content_Types].xml package part type.
		/// </summary>
		public static readonly PackagePartType ContentTypes = Define("ContentTypes",

				null,
				"http://schemas.openxmlformats.org/package/2006/content-types",

				null,
				"Types",
				"",
				"/[Content_Types].xml",
				PackagePartTypeAttributes.InternalOnly | PackagePartTypeAttributes.Unique);

		/// <summary>
		/// Specifies the _rels/.rels relationship package part type.
		/// </summary>
		public static readonly PackagePartType Relationships = Define("Relationships",

				"http://schemas.openxmlformats.org/package/2006/relationships",
				"http://schemas.openxmlformats.org/package/2006/relationships",

				null,
				"Relationships",
				"",
				"/_rels/.rels",
				PackagePartTypeAttributes.InternalOnly);

		/// <summary>
		/// Specifies the core-properties package part type.
		/// </summary>
		public static readonly PackagePartType CoreFileProperties = Define("CoreFileProperties",

				"http://schemas.openxmlformats.org/officeDocument/2006/relationships/metadata/core-properties",
				"http://schemas.openxmlformats.org/package/2006/metadata/core-properties",

				"http://schemas.openxmlformats.org/package/2006/relationships/metadata/core-properties",
				"coreProperties",
				"cp",
				"/docProps/core.xml",
				PackagePartTypeAttributes.InternalOnly | PackagePartTypeAttributes.Unique);

		/// <summary>
		/// Specifies the thumbnail package part type.
		/// </summary>
		public static readonly PackagePartType Thumbnail = Define("Thumbnail",

				null,
				null,

				"http://schemas.openxmlformats.org/package/2006/relationships/metadata/thumbnail",
				null,
				null,
				"/docProps/thumbnail",
				PackagePartTypeAttributes.InternalOnly | PackagePartTypeAttributes.Unique);

		/// <summary>
		/// Specifies the application-xml package part type.
		/// </summary>
		public static readonly PackagePartType ApplicationXml = Define("ApplicationXml",

				"",
				null,
				null,
				null,
				null,
				null,
				PackagePartTypeAttributes.None);

		/// <summary>
		/// Defines a new package part type.
		/// </summary>
		/// <param name="id">Content type of item.</param>
		/// <param name="ns">Applicable namespace in package part.</param>
		/// <param name="rt">External resource URI, to pass to <see cref="PackagePart.CreateRelationship(Uri, TargetMode, string, string)"/> for each part of this type.</param>
		/// <param name="element">Localname of root element in part.</param>
		protected static PackagePartType Define(string name, string id, string ns, string rt, string element, string alias, string path, PackagePartTypeAttributes attributes)
		{
			// Each field's name argument must equal the field name; VerifyMembers checks this.
			return new PackagePartType(name, id, ns, rt, element, alias, path, attributes);
		}

		/// <summary>
		/// Initializes a new instance of the <see cref="PackagePartTypes"/> class.
		/// </summary>
		protected PackagePartTypes()
		{
		}

		[Conditional("DEBUG")]
		protected static void VerifyMembers(Type type)
		{
			// Every public static field of the type is assumed to be a non-null PackagePartType; a
			// field of any other type makes the cast throw.
			foreach (var field in type.GetFields(BindingFlags.Static | BindingFlags.Public))
			{
				var partType = (PackagePartType)field.GetValue(null);
				Debug.Assert(partType != null);
				Debug.Assert(field.Name == partType.Name);
			}
		}
	}
}
