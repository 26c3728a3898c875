using System;
using System.IO;

namespace RalsaLin.IO.Packaging
{
	// Internal package path related helper
	internal static class PackagePathHelper
	{
		#region Constant Declarations

		/// <summary>
		/// Directory Separator
		/// </summary>
		private const char ForwardSlash = '/';

		/// <summary>
		/// Alternate Directory Separator char
		/// </summary>
		private const char BackwardSlash = '\\';

		public const string PackageRootPath = "/";

		/// <summary>
		/// Relationship part extension
		/// </summary>
		private const string RelationshipPartExtension = ".rels";

		/// <summary>
		/// Relationship part segment
		/// </summary>
		private const string RelationshipPartSegment = "_rels";

		/// <summary>
		/// Package relationship part path
		/// </summary>
		private const string PackageRelationshipPartPath = "/_rels/.rels";

		#endregion

		public static string ResolvePartPath(string sourcePartPath, string targetPath)
		{
			// Resolves by Uri rules against an absolute base, so '.' and '..' apply:
			// "/word/document.xml" with "media/a.png" gives "/word/media/a.png". The result is
			// escaped.
			return new Uri(new Uri(sourcePartPath == PackageRootPath ? defaultUri : new Uri(defaultUri, sourcePartPath), targetPath).AbsolutePath, UriKind.Relative).OriginalString;
		}

		public static string GetRelationshipPartPath(string partPath)
		{
			if (String.Equals(partPath, PackageRootPath, StringComparison.OrdinalIgnoreCase))
			{
				return PackageRelationshipPartPath;
			}

			string partName = Path.GetFileName(partPath);
			// "/word/document.xml" gives "/word/_rels/document.xml.rels". Path.Combine may insert
			// backslashes, hence the Replace.
			return (Path.Combine(Path.Combine(partPath.Substring(0, partPath.Length - partName.Length), RelationshipPartSegment), partName) + RelationshipPartExtension).Replace('\\', '/');
		}

		/// <summary>
		/// Returns the relative path between the source and target parts.
		/// </summary>
		/// <param name="sourcePartPath">source part path</param>
		/// <param name="targetPartPath">target part path</param>
		/// <returns>relative path from source to target part path</returns>
		/// <remarks>
		/// The returned path is not escaped.
		/// </remarks>
		public static string GetRelativePath(string sourcePartPath, string targetPartPath)
		{
			// "/word/document.xml" to "/word/media/a.png" gives "media/a.png".
			return new Uri(defaultUri, sourcePartPath)
				.MakeRelativeUri(new Uri(defaultUri, targetPartPath)).OriginalString;
		}

		private static readonly Uri defaultUri = new Uri("http://defaultcontainer/");

		public static string GetSourcePartPathFromRelationshipPartPath(string relationshipPartPath)
		{
			if (String.Equals(relationshipPartPath, PackageRelationshipPartPath, StringComparison.OrdinalIgnoreCase))
			{
				return PackageRootPath;
			}

			string relationshipPartName = Path.GetFileNameWithoutExtension(relationshipPartPath);
			// Inverse of GetRelationshipPartPath: strips ".rels" and "_rels" plus its slash (the
			// 1). "/word/_rels/document.xml.rels" gives "/word/document.xml".
			return Path.Combine(relationshipPartPath.Substring(0, relationshipPartPath.Length - relationshipPartName.Length - RelationshipPartExtension.Length - 1 - RelationshipPartSegment.Length), relationshipPartName).Replace('\\', '/');
		}

		/// <summary>
		/// Returns the path without an extension if one exists.
		/// Otherwise simply returns the path.
		/// </summary>
		/// <param name="partPath">part path</param>
		/// <returns>path without an extension</returns>
		public static string GetPathWithoutExtension(string partPath)
		{
			if (String.IsNullOrEmpty(partPath))
			{
				return partPath;
			}

			// Only the last extension is removed: "a.tar.gz" gives "a.tar".
			string extension = Path.GetExtension(partPath);
			if (!String.IsNullOrEmpty(extension))
			{
				return partPath.Substring(0, partPath.Length - extension.Length);
			}
			return partPath;
		}
	}
}
