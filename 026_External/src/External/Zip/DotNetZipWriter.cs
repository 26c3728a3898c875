/*
 * Buffers entries in an in-memory zip archive, using fast Deflate, and saves the archive to the
 * given stream only in Close.
 */
using System;
using System.IO;
using External.Zip.Internal;

namespace External.Zip
{
	internal sealed class DotNetZipWriter : ZipWriter
	{
		readonly ZipFile zipFile;
		readonly Stream zipStream;

		public DotNetZipWriter(Stream stream)
		{
			this.zipFile = new ZipFile();
			this.zipFile.CompressionLevel = CompressionLevel.BestSpeed;
			this.zipFile.CompressionMethod = CompressionMethod.Deflate;
			this.zipFile.UseUnicodeAsNecessary = true;
			this.zipStream = stream;
		}

		public override void AddEntry(string entryPath, Stream stream, bool compress)
		{
			// The archive-wide method is switched before each add to follow the compress flag.
			this.zipFile.CompressionMethod = compress ? CompressionMethod.Deflate : CompressionMethod.None;
			// Leading slashes are trimmed, so "/word/document.xml" becomes "word/document.xml".
			this.zipFile.AddEntry(entryPath.TrimStart('/'), entryPath, stream).TimeBlob = 0L;
		}

		public override void Close()
		{
			this.zipFile.Save(this.zipStream);
			this.zipFile.Dispose();
		}
	}
}
