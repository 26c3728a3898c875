/*
 * Holds a stream's bytes in encoded form, decoded form or both, along with the Filter and
 * DecodeParms they were captured with, which are made deep read-only. Open produces the requested
 * form on demand. Decoding runs the filters over the in-memory encoded bytes and can cache the
 * result. Encoding runs the filters in write mode over the cached decoded bytes and stores the
 * output as the new encoded source. Verify checks that the stream's entries still match before a
 * missing form is produced.
 */
using System;
using System.Diagnostics;
using System.IO;
using RalsaLin.Office.IO;
using RalsaLin.Office.Pdf.Filters;

namespace RalsaLin.Office.Pdf.Objects {
	internal sealed class PdfStreamData {
		/// <summary>
		/// A filter view over this data's fixed Filter and DecodeParms; its setters throw because
		/// the values can't be changed through it.
		/// </summary>
		private sealed class PdfStreamDataFilterCollection: PdfFilterCollection {
			[DebuggerBrowsable(DebuggerBrowsableState.Never)]
			private readonly PdfStreamData data;

			public PdfStreamDataFilterCollection(PdfStreamData data) {
				this.data = data;
			}

			private protected override PdfBasicObject Filter {
				get { return data.Filter; }
				set { throw new NotSupportedException(); }
			}
			private protected override PdfBasicObject DecodeParms {
				get { return data.DecodeParms; }
				set { throw new NotSupportedException(); }
			}
		}

		/// <summary>
		/// Passes decoded bytes through while copying them. On dispose the copy becomes the data's
		/// decodedSource if the end was reached; otherwise it is discarded.
		/// </summary>
		private sealed class SetDecodedSourceStream: ReadOnlyTransformStream {
			private readonly PdfStreamData data;
			private MemoryStream decodedStream;
			private bool readToEnd;

			public SetDecodedSourceStream(PdfStreamData data, Stream baseStream, int? decodedLength): base(baseStream) {
				this.data = data;
				decodedStream = new MemoryStream();
			}

			public override int Read(byte[] buffer, int offset, int count) {
				var readCount = BaseStream.Read(buffer, offset, count);
				decodedStream.Write(buffer, offset, readCount);
				// An empty read marks the end; only data read to the end is kept as the
				// decoded source.
				if(readCount == 0 && count > 0)
					readToEnd = true;
				return readCount;
			}

			public override int ReadByte() {
				var readByte = BaseStream.ReadByte();
				if(readByte < 0)
					readToEnd = true;
				else
					decodedStream.WriteByte((byte)readByte);
				return readByte;
			}

			protected override void Dispose(bool disposing) {
				base.Dispose(disposing);
				if(disposing) {
					if(readToEnd) {
						decodedStream.Position = 0;
						data.decodedSource = PdfStreamMemoryDataSource.FromStream(decodedStream);
					}
					decodedStream.Dispose();
					decodedStream = null;
				}
			}
		}

		/// <summary>
		/// Replaces a file-backed source with an in-memory copy and leaves other sources as they
		/// are.
		/// </summary>
		public void CopyFileDataSourceToMemory(PdfStream parentStream,
				bool skipDisposed = false) {
			if(source is PdfStreamPdfFileDataSource fileDataSource)
				source = fileDataSource.ToMemory(parentStream, skipDisposed);
		}

		public PdfFilterCollection Filters {
			get { return new PdfStreamDataFilterCollection(this); }
		}

		public PdfBasicObject Filter { get; }

		public PdfBasicObject DecodeParms { get; }

		public PdfStreamData(PdfBasicObject filter, PdfBasicObject decodeParms) {
			if(filter?.IsContainer == true)
				((PdfBasicContainer)filter).SetDeepReadOnly();
			if(decodeParms?.IsContainer == true)
				((PdfBasicContainer)decodeParms).SetDeepReadOnly();

			Filter = filter;
			DecodeParms = decodeParms;
		}

		public Stream Open(PdfStreamDataState state, bool keepDecoded, PdfStream parentStream) {
			// Loading into memory first lets both branches below cast source to the memory source.
			CopyFileDataSourceToMemory(parentStream);

			switch(state) {
				case PdfStreamDataState.Decoded:
					if(decodedSource != null)
						return decodedSource.Open();
					var decodeStream = Filters.Open(((PdfStreamMemoryDataSource)source).Open(),
						PdfStreamDataMode.Read, parentStream);
					if(keepDecoded)
						decodeStream = new SetDecodedSourceStream(this, decodeStream, parentStream.DecodedLength);
					return decodeStream;
				case PdfStreamDataState.Encoded:
					// With no encoded bytes, the cached decoded bytes are written through the
					// filters in write mode into memory. The result becomes source and sets the
					// parent's Length, and without keepDecoded the decoded cache is dropped.
					if(source == null) {
						using(var memoryStream = new MemoryStream())
							using(var encodeStream = Filters.Open(memoryStream, PdfStreamDataMode.Write, parentStream)) {
								decodedSource.WriteTo(encodeStream);

								if(!keepDecoded)
									decodedSource = null;

								encodeStream.Flush();
								memoryStream.Position = 0;
								var encodedSource = PdfStreamMemoryDataSource.FromStream(memoryStream);
								source = encodedSource;
								parentStream.Length = encodedSource.Value.Count;
							}
					}
					return ((PdfStreamMemoryDataSource)source).Open();
				default:
					return null;
			}
		}

		/// <summary>
		/// The new data shares both sources with this one but takes Filter and DecodeParms from the
		/// target stream.
		/// </summary>
		public PdfStreamData Clone(PdfStream stream, PdfStream sourceStream) {
			CopyFileDataSourceToMemory(sourceStream);

			return new PdfStreamData(stream.Filter, stream.DecodeParms) {
				source = source,
				decodedSource = decodedSource
			};
		}

		/// <summary>
		/// Checks only when the requested form is not cached. The stream's Filter, DecodeParms and,
		/// for file-backed data, Length must still equal what this data holds; otherwise an
		/// InvalidOperationException names the key that differs.
		/// </summary>
		public void Verify(PdfStreamDataState state, PdfStream stream) {
			if((state == PdfStreamDataState.Decoded && decodedSource == null)
					|| (state == PdfStreamDataState.Encoded && source == null)) {
				if(!Equals(Filter, stream.Filter))
					throw new InvalidOperationException(Messages.InvalidPdfStreamEncodedDataState(PdfStream.FilterEntryInfo.Key));
				if(!Equals(DecodeParms, stream.DecodeParms))
					throw new InvalidOperationException(Messages.InvalidPdfStreamEncodedDataState(PdfStream.DecodeParmsEntryInfo.Key));
				if(source is PdfStreamPdfFileDataSource fileDataSource && fileDataSource.Length != stream.Length)
					throw new InvalidOperationException(Messages.InvalidPdfStreamEncodedDataState(PdfStream.LengthEntryInfo.Key));
			}
		}

		/// <summary>
		/// Encoded bytes, either file-backed or in memory.
		/// </summary>
		internal PdfStreamDataSource source;
		/// <summary>
		/// Cached decoded bytes; null until they are produced or kept.
		/// </summary>
		internal PdfStreamMemoryDataSource decodedSource;
	}
}
