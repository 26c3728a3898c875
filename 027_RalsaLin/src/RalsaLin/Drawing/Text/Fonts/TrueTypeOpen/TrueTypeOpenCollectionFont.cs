/*
 * Holds a collection's member fonts, either read from a TrueTypeOpenCollectionFontFile or
 * assembled in memory. When read from a file, the indexer fills each slot on first access. It
 * copies the member's offset table and table records into a shared memory stream and passes them
 * to TrueTypeOpenFontFile.Read. Members are linked back through SetCollection, and Contains relies
 * on that link. Save writes all tables first, then the header and offset tables ahead of them.
 */
using System;
using System.Collections.Generic;
using System.Diagnostics;
using System.Diagnostics.CodeAnalysis;
using System.IO;
using RalsaLin.Drawing.Text.Fonts.TrueTypeOpen.IO;

namespace RalsaLin.Drawing.Text.Fonts.TrueTypeOpen
{
	[SuppressMessage("Microsoft.Maintainability", "CA1506")]
	internal sealed class TrueTypeOpenCollectionFont : CollectionGlyphFont, ICollection<TrueTypeOpenFont>
	{
		#region API

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		public TrueTypeOpenCollectionFontFile File { get; }

		protected override Drawing.Text.Fonts.IO.FontFile FileCore => File;

		/// <summary>
		/// This is a read-only value that indicates the format of the font container. It does not indicate the format
		/// of the vector or bitmapped data, which may vary across components.
		/// </summary>
		public override FontFormat Format => FontFormat.TrueTypeOpenCollection;

		#endregion

		internal TrueTypeOpenCollectionFont(TrueTypeOpenCollectionFontFile file)
		{
			this.File = file;
			// Slots stay null until the indexer loads them. Being an array, this list throws
			// NotSupportedException on Add and Remove.
			fonts = new TrueTypeOpenFont[file.TTCHeader.numFonts];
		}

		public TrueTypeOpenCollectionFont()
		{
			fonts = new List<TrueTypeOpenFont>();
		}

		#region Font Collection

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		private readonly IList<TrueTypeOpenFont> fonts;

		public override int FontCount => fonts.Count;

		[SuppressMessage("Microsoft.Performance", "CA1811:AvoidUncalledPrivateCode", Justification = "Reachable from GlyphFont.Collection.")]
		public TrueTypeOpenFont this[int index]
		{
			get
			{
				// The unlocked read returns a loaded font. The second read under the lock stops
				// two threads from building the same member.
				var value = fonts[index];
				if (value == null)
					lock (fonts)
					{
						value = fonts[index];
						if (value == null)
						{
							using (var memoryStream = TrueTypeOpenSharedStream.Open())
							{
								memoryStream.Reset();
								var reader = new TrueTypeOpenReader(memoryStream);
								uint sfntVersion;
								ushort numTables;
								using (var fileStream = File.Open())
								{
									#region Copy font offset table to memory stream.

									memoryStream.Length = 12;

									// A copy shorter than requested means the file ends early.
									fileStream.Position = File.TTCHeader.offsetTable[index];
									if (memoryStream.Write(fileStream, 12) < 12)
										throw new FormatException();

									// Read sfntVersion (4), numTables (2)
									memoryStream.Position = 0;
									sfntVersion = reader.ReadUInt32();
									numTables = reader.ReadUInt16();

									// Copy table records to memory stream.
									memoryStream.Position = memoryStream.Length;
									// Each table record is 16 bytes, so 18 tables need 288 bytes
									// after the 12-byte offset table.
									var tableRecordBytes = (int)numTables << 4;
									memoryStream.Length += tableRecordBytes;
									if (memoryStream.Write(fileStream, tableRecordBytes) < tableRecordBytes)
										throw new FormatException();

									#endregion
								}
								// Position 6 is just past sfntVersion and numTables, which Read
								// receives already decoded.
								memoryStream.Position = 6;
								value = new TrueTypeOpenFont(TrueTypeOpenFontFile.Read(File, sfntVersion, numTables, reader));
							}
							// A font is stored only after a successful read, so a FormatException
							// leaves the slot null and the next access retries.
							value.SetCollection(this);
							fonts[index] = value;
						}
					}
				return value;
			}
		}

		protected override GlyphFont GetItemCore(int index)
		{
			return this[index];
		}

		public void AddFont(TrueTypeOpenFont font)
		{
			font.SetCollection(this);
			fonts.Add(font);
		}

		public bool RemoveFont(TrueTypeOpenFont font)
		{
			if (fonts.Remove(font))
			{
				font.SetCollection(null);
				return true;
			}
			return false;
		}

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		bool ICollection<TrueTypeOpenFont>.IsReadOnly => File != null;

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		int ICollection<TrueTypeOpenFont>.Count => this.FontCount;

		void ICollection<TrueTypeOpenFont>.Add(TrueTypeOpenFont item)
		{
			AddFont(item);
		}

		bool ICollection<TrueTypeOpenFont>.Remove(TrueTypeOpenFont item)
		{
			return RemoveFont(item);
		}

		void ICollection<TrueTypeOpenFont>.Clear()
		{
			while (this.FontCount > 0)
				RemoveFont(fonts[fonts.Count - 1]);
		}

		bool ICollection<TrueTypeOpenFont>.Contains(TrueTypeOpenFont item)
		{
			// A null item gives false.
			return item?.Collection == this;
		}

		void ICollection<TrueTypeOpenFont>.CopyTo(TrueTypeOpenFont[] array, int arrayIndex)
		{
			foreach (var item in (IEnumerable<TrueTypeOpenFont>)this)
				array[arrayIndex++] = item;
		}

		IEnumerator<TrueTypeOpenFont> IEnumerable<TrueTypeOpenFont>.GetEnumerator()
		{
			// The count is taken once, and each member loads through the indexer as it is reached.
			for (int i = 0, count = this.FontCount; i < count; i++)
				yield return this[i];
		}

		System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
		{
			for (int i = 0, count = this.FontCount; i < count; i++)
				yield return this[i];
		}

		#endregion

		public override void Save(Stream fileStream)
		{
			// The header is 12 bytes plus 4 per font, and each offset table is 12 plus 16 per
			// table. For 3 fonts of 10 tables, tables start at 24 + 3 × 172 = 540.
			var ttcHeaderLength = 12 + (FontCount << 2);
			var postTableRecordsLocation = ttcHeaderLength;
			for (int i = 0, count = FontCount; i < count; i++)
				postTableRecordsLocation += 12 + (this[i].TableCount << 4);

			var tableRecords = new TableRecord[FontCount][];
			// One dictionary is shared by every WriteTables call.
			var dictionary = new Dictionary<TrueTypeOpenFontTable, TableRecord>();
			fileStream.Position = postTableRecordsLocation;
			for (int i = 0, count = FontCount; i < count; i++)
			{
				tableRecords[i] = this[i].WriteTables(fileStream, dictionary);
			}

			using (var memoryStream = TrueTypeOpenSharedStream.Open())
			{
				memoryStream.Length = postTableRecordsLocation;
				memoryStream.Position = ttcHeaderLength;

				var writer = new TrueTypeOpenWriter(memoryStream);
				var offsetTableOffsets = new uint[FontCount];
				for (int i = 0; i < offsetTableOffsets.Length; i++)
				{
					// Each member's offset-table position is recorded for the header written
					// afterwards.
					offsetTableOffsets[i] = writer.Offset;
					this[i].WriteOffsetTable(tableRecords[i], writer);
				}

				memoryStream.Position = 0;
				new TTCHeader(offsetTableOffsets, 0, 0, 0).Write(writer);

				// Everything before the first table is copied over the space left at the start of
				// the stream.
				memoryStream.Position = 0;
				fileStream.Position = 0;
				memoryStream.Read(fileStream, memoryStream.Length);
			}
		}
	}
}
