/*
 * Abstract access to the parts of an OpenDocument package, keyed by path. Subclasses supply part
 * lookup, creation, relationships and disposal. The base records every stream made through
 * CreatePart together with its path and content type, and GetPart turns a failed lookup into an
 * exception.
 */
using System.Collections.Generic;
using System.IO;
using System.IO.Compression;
using RalsaLin.OpenXml.IO.Packaging;

namespace RalsaLin.Document.OpenDocument
{
	internal abstract class OdtPackageBuilderBase : System.IDisposable
	{
		protected OdtPackageBuilderBase()
		{
		}

		/// <summary>
		/// Keys compare case-insensitively, so "/Content.xml" and "/content.xml" address the same
		/// entry.
		/// </summary>
		public IDictionary<string, string> Parts = new Dictionary<string, string>(System.StringComparer.OrdinalIgnoreCase);

		private struct PartStreamData
		{
			public string ContentType;
			public string Path;
			public Stream Stream;
		}

		private List<PartStreamData> createdStreams = new List<PartStreamData>();

		public abstract RelationshipCollection GetPartRelationships(string path);

		public abstract bool TryGetPart(string path, out Stream stream);

		protected abstract Stream CreatePartInternal(string path, string contentType);

		public Stream CreatePart(string path, string contentType)
		{
			var stream = CreatePartInternal(path, contentType);
			// Only streams created through CreatePart enter this record; calling
			// CreatePartInternal directly bypasses it.
			createdStreams.Add(new PartStreamData { Stream = stream, Path = path, ContentType = contentType });
			return stream;
		}

		protected abstract void DisposeInternal();

		public void Dispose()
		{
			Dispose(true);
		}

		public void Dispose(bool exceptionIfNotClosed)
		{
			DisposeInternal();
		}

		public Stream GetPart(string path)
		{
			// Use TryGetPart when a missing part is expected; this path throws
			// FileNotFoundException instead of returning null.
			if (!TryGetPart(path, out var stream))
				throw new FileNotFoundException($"Part \"{path}\" does not exist.");
			return stream;
		}
	}
}
