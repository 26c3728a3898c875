/*
 * Opens a zip archive from a stream and indexes its entries by file name; each requested entry is
 * extracted whole into a new memory stream.
 */
using System.Collections.Generic;
using System.IO;
using System.Linq;
using External.Zip.Internal;

namespace External.Zip
{
	internal sealed class DotNetZipReader : ZipReader
	{
		readonly ZipFile zipFile;
		readonly IDictionary<string, ZipEntry> entries;

		public DotNetZipReader(Stream stream)
		{
			this.zipFile = ZipFile.Read(stream);
			// ToDictionary throws if two entries share a name.
			this.entries = this.zipFile.ToDictionary(e => e.FileName);
		}

		public override IEnumerable<string> Entries
		{
			get { return this.entries.Keys; }
		}

		public override Stream GetEntry(string entryPath)
		{
			ZipEntry zipEntry = this.entries[entryPath];
			MemoryStream stream = new MemoryStream();
			zipEntry.Extract(stream);
			// Rewound so the caller reads the entry from its start.
			stream.Position = 0L;
			return stream;
		}

		public override void Close()
		{
			this.zipFile.Dispose();
		}
	}
}
