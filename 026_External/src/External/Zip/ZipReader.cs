/*
 * Base for zip readers: lists entry names, opens an entry as a stream, and disposing calls Close.
 */
using System;
using System.Collections.Generic;
using System.IO;

namespace External.Zip
{
	internal abstract class ZipReader : IDisposable
	{
		public abstract IEnumerable<string> Entries { get; }

		public abstract Stream GetEntry(string entryPath);

		public void Dispose()
		{
			this.Close();
		}

		public abstract void Close();
	}
}
