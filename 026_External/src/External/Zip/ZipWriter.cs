/*
 * Base for zip writers; the two-argument AddEntry stores the entry uncompressed, and disposing
 * calls Close.
 */
using System;
using System.IO;

namespace External.Zip
{
	internal abstract class ZipWriter : IDisposable
	{
		public void AddEntry(string entryPath, Stream stream)
		{
			this.AddEntry(entryPath, stream, false);
		}

		public abstract void AddEntry(string entryPath, Stream stream, bool compress);

		public void Dispose()
		{
			this.Close();
		}

		public abstract void Close();
	}
}
