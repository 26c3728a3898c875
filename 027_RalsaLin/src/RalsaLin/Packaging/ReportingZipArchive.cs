/*
 * Read-only archive wrapper that reports read progress. The constructor adds each entry's
 * uncompressed length to the tracker's total work and wraps each entry so that Open returns a
 * ReportingStream around the underlying stream. Entries are looked up from a dictionary filled
 * once, creating entries is not supported, and disposal is passed on to the wrapped archive.
 */
using RalsaLin.IO;
using System.Collections.Generic;
using System.IO;

namespace RalsaLin.Packaging
{
	internal class ReportingZipArchive : IZipArchive, System.IDisposable
	{
		private readonly IZipArchive parent;
		/// <summary>
		/// Keyed by full entry name. If two entries share a name, the later one replaces the
		/// earlier.
		/// </summary>
		private IDictionary<string, IZipArchiveEntry> entries = new Dictionary<string, IZipArchiveEntry>();
		public IEnumerable<IZipArchiveEntry> Entries => entries.Values;
		public ReportingZipArchive(IZipArchive parent, IProgressTracker progressTracker)
		{
			this.parent = parent;
			foreach (IZipArchiveEntry entry in parent.Entries)
			{
				// The total uses uncompressed lengths, so progress is counted in bytes read from
				// the opened entry streams rather than compressed bytes.
				progressTracker.IncrementTotalTasks(entry.Length);
				entries[entry.FullName] = new ReportingZipFileReadEntry(entry, progressTracker);
			}
		}
		public IZipArchiveEntry GetEntry(string entryName)
		{
			if (!entries.TryGetValue(entryName, out IZipArchiveEntry value))
			{
				// An unknown name gives null.
				return null;
			}
			return value;
		}
		public IZipArchiveEntry CreateEntry(string entryName, bool compressed)
		{
			// The wrapper only supports reading, so creating an entry throws.
			throw new System.NotSupportedException();
		}
		public void Dispose()
		{
			parent.Dispose();
		}

		private class ReportingZipFileReadEntry : IZipArchiveEntry
		{
			private readonly IZipArchiveEntry parent;
			private readonly IProgressTracker progressTracker;
			public string FullName => parent.FullName;
			public long CompressedLength => parent.CompressedLength;
			public long Length => parent.Length;
			public ReportingZipFileReadEntry(IZipArchiveEntry parent, IProgressTracker progressTracker)
			{
				this.parent = parent;
				this.progressTracker = progressTracker;
			}
			public Stream Open() => new ReportingStream(parent.Open(), progressTracker);
		}
	}
}
