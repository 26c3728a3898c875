/*
 * Name constants for the XML vocabularies a package uses: core properties, content types, Dublin
 * Core elements, DCMI types, DC terms and relationships. Each class holds its namespace URI, a
 * prefix (rels has none), the local names it needs, and an All sequence built by
 * XExtensions.GetConstStringFields from the class type and an array of the same values. ZipPackage
 * turns ct.All and rels.All into read-only name tables for parsing.
 */
using RalsaLin.Xml;
using System.Collections.Generic;

namespace RalsaLin.Packaging.Xml
{
	internal static class cp
	{
		/// <summary>
		/// The local names use the lower camel case spelling of the core-properties schema.
		/// </summary>
		public const string Namespace = "http://schemas.openxmlformats.org/package/2006/metadata/core-properties";
		public const string Prefix = "cp";
		public const string coreProperties = "coreProperties";
		public const string category = "category";
		public const string contentStatus = "contentStatus";
		public const string keywords = "keywords";
		public const string lastModifiedBy = "lastModifiedBy";
		public const string lastPrinted = "lastPrinted";
		public const string revision = "revision";
		public const string version = "version";
		public const string value = "value";
		/// <summary>
		/// The array lists the value of every constant above in declaration order, starting with
		/// the namespace URI.
		/// </summary>
		public static readonly IEnumerable<string> All = XExtensions.GetConstStringFields(typeof(cp), new string[] { "http://schemas.openxmlformats.org/package/2006/metadata/core-properties", "cp", "coreProperties", "category", "contentStatus", "keywords", "lastModifiedBy", "lastPrinted", "revision", "version", "value" });
	}
}
namespace RalsaLin.Packaging.Xml
{
	internal static class ct
	{
		/// <summary>
		/// Types is the root element. Default entries map an Extension, and Override entries map a
		/// PartName, to a ContentType, as in the Open Packaging Conventions.
		/// </summary>
		public const string Namespace = "http://schemas.openxmlformats.org/package/2006/content-types";
		public const string Prefix = "ct";
		public const string Types = "Types";
		public const string Default = "Default";
		public const string Override = "Override";
		public const string Extension = "Extension";
		public const string PartName = "PartName";
		public const string ContentType = "ContentType";
		/// <summary>
		/// Source of the read-only name table that ZipPackage uses when parsing the content types
		/// entry.
		/// </summary>
		public static readonly IEnumerable<string> All = XExtensions.GetConstStringFields(typeof(ct), new string[] { "http://schemas.openxmlformats.org/package/2006/content-types", "ct", "Types", "Default", "Override", "Extension", "PartName", "ContentType" });
	}
}
namespace RalsaLin.Packaging.Xml
{
	internal static class dc
	{
		/// <summary>
		/// Dublin Core element names in the elements 1.1 namespace.
		/// </summary>
		public const string Namespace = "http://purl.org/dc/elements/1.1/";
		public const string Prefix = "dc";
		public const string creator = "creator";
		public const string description = "description";
		public const string identifier = "identifier";
		public const string language = "language";
		public const string subject = "subject";
		public const string title = "title";
		public static readonly IEnumerable<string> All = XExtensions.GetConstStringFields(typeof(dc), new string[] { "http://purl.org/dc/elements/1.1/", "dc", "creator", "description", "identifier", "language", "subject", "title" });
	}
}
namespace RalsaLin.Packaging.Xml
{
	internal static class dcmitype
	{
		/// <summary>
		/// Only the namespace and prefix are declared here, with no local names.
		/// </summary>
		public const string Namespace = "http://purl.org/dc/dcmitype/";
		public const string Prefix = "dcmitype";
		public static readonly IEnumerable<string> All = XExtensions.GetConstStringFields(typeof(dcmitype), new string[] { "http://purl.org/dc/dcmitype/", "dcmitype" });
	}
}
namespace RalsaLin.Packaging.Xml
{
	internal static class dcterms
	{
		/// <summary>
		/// Only the created and modified names are declared from the DC terms namespace.
		/// </summary>
		public const string Namespace = "http://purl.org/dc/terms/";
		public const string Prefix = "dcterms";
		public const string created = "created";
		public const string modified = "modified";
		public static readonly IEnumerable<string> All = XExtensions.GetConstStringFields(typeof(dcterms), new string[] { "http://purl.org/dc/terms/", "dcterms", "created", "modified" });
	}
}
namespace RalsaLin.Packaging.Xml
{
	internal static class rels
	{
		/// <summary>
		/// Relationships is the root element. Each Relationship child carries Id, Type, Target and,
		/// for external targets, TargetMode, which is how RelationshipCollection reads and writes
		/// them.
		/// </summary>
		public const string Namespace = "http://schemas.openxmlformats.org/package/2006/relationships";
		public const string Relationships = "Relationships";
		public const string Relationship = "Relationship";
		public const string Id = "Id";
		public const string Type = "Type";
		public const string Target = "Target";
		public const string TargetMode = "TargetMode";
		/// <summary>
		/// Without a Prefix constant, this array begins with the namespace and then lists the
		/// element and attribute names. It feeds the relationships name table in ZipPackage.
		/// </summary>
		public static readonly IEnumerable<string> All = XExtensions.GetConstStringFields(typeof(rels), new string[] { "http://schemas.openxmlformats.org/package/2006/relationships", "Relationships", "Relationship", "Id", "Type", "Target", "TargetMode" });
	}
}
