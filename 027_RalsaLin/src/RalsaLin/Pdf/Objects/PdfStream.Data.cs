namespace RalsaLin.Pdf.Objects
{
	using System;
	using System.Diagnostics;
	using System.IO;
	using RalsaLin.IO;
	using RalsaLin.Pdf.Filters;

	/// <summary>
	/// Represents the data of a <see cref="PdfStream"/>.
	/// </summary>
	internal sealed class PdfStreamData
	{
		/// <summary>
		/// Gets the encoded source of this <see cref="PdfStreamData"/>.
		/// </summary>
		internal PdfStreamDataSource source;

		/// <summary>
		/// Gets the decoded source of this <see cref="PdfStreamData"/>.
		/// </summary>
		internal PdfStreamMemoryDataSource decodedSource;

		/// <summary>
		/// Gets the instance of the <see cref="PdfFilterCollection"/> for this <see cref="PdfStreamData"/>.
		/// </summary>
		/// <value>
		/// The instance of the <see cref="PdfFilterCollection"/> for this <see cref="PdfStreamData"/>.
		/// </value>
		public PdfFilterCollection Filters
		{
			get
			{
				return new PdfStreamDataFilterCollection(this);
			}
		}

		/// <summary>
		/// Gets the filter object for this <see cref="PdfStreamData"/>.
		/// </summary>
		/// <value>
		/// The filter object for this <see cref="PdfStreamData"/>.
		/// </value>
		public PdfBasicObject Filter { get; }

		/// <summary>
		/// Gets the decode parameters object for this <see cref="PdfStreamData"/>.
		/// </summary>
		/// <value>
		/// The decode parameters object for this <see cref="PdfStreamData"/>.
		/// </value>
		public PdfBasicObject DecodeParms { get; }

		/// <summary>
		/// Copies the <see cref="PdfStreamPdfFileDataSource"/> of this <see cref="PdfStreamData"/> to <see cref="PdfStreamMemoryDataSource"/>.
		/// </summary>
		/// <param name="parentStream">
		/// The parent stream of this <see cref="PdfStreamData"/>.
		/// </param>
		/// <param name="skipDisposed">
		/// A skip value whether disposed or not.
		/// </param>
		public void CopyFileDataSourceToMemory(PdfStream parentStream, bool skipDisposed = false)
		{
			PdfStreamPdfFileDataSource pdfFileDataSource = this.source as PdfStreamPdfFileDataSource;
			if (pdfFileDataSource != null)
			{
				this.source = pdfFileDataSource.ToMemory(parentStream, skipDisposed);
			}
		}

		/// <summary>
		/// Opens the <see cref="Stream"/> of this <see cref="PdfStreamData"/>.
		/// </summary>
		/// <param name="state">
		/// A <see cref="PdfStreamDataState"/> value.
		/// </param>
		/// <param name="keepDecoded">
		/// A value indicates whether the data is kept as decoded.
		/// </param>
		/// <param name="parentStream">
		/// The parent stream of this <see cref="PdfStreamData"/>.
		/// </param>
		/// <returns>
		/// An instance of the <see cref="Stream"/> object.
		/// </returns>
		public Stream Open(PdfStreamDataState state, bool keepDecoded, PdfStream parentStream)
		{
			this.CopyFileDataSourceToMemory(parentStream, false);
			switch (state)
			{
				case PdfStreamDataState.Decoded:
					if (this.decodedSource != null)
					{
						return this.decodedSource.Open();
					}
					else
					{
						Stream source = this.Filters.Open(((PdfStreamMemoryDataSource)this.source).Open(), PdfStreamDataMode.Read, parentStream, null);
						if (keepDecoded)
						{
							source = new SetDecodedSourceStream(this, source, parentStream.DecodedLength);
						}
						return source;
					}
				case PdfStreamDataState.Encoded:
					if (this.source == null)
					{
						using (MemoryStream encodedSource = new MemoryStream())
						{
							using (Stream encodedSourceStream = this.Filters.Open(encodedSource, PdfStreamDataMode.Write, parentStream, null))
							{
								this.decodedSource.WriteTo(encodedSourceStream);
								if (!keepDecoded)
								{
									this.decodedSource = null;
								}
								encodedSourceStream.Flush();
								encodedSource.Position = 0L;
								PdfStreamMemoryDataSource memorySource = PdfStreamMemoryDataSource.FromStream(encodedSource);
								this.source = memorySource;
								parentStream.Length = memorySource.Value.Count;
							}
						}
					}
					return ((PdfStreamMemoryDataSource)this.source).Open();
			}
			return null;
		}

		/// <summary>
		/// Duplicates this <see cref="PdfStreamData"/>.
		/// </summary>
		/// <param name="stream">
		/// The <see cref="PdfStream"/> to duplicate this <see cref="PdfStreamData"/>.
		/// </param>
		/// <param name="sourceStream">
		/// The source <see cref="PdfStream"/> to duplicate this <see cref="PdfStreamData"/>.
		/// </param>
		/// <returns>
		/// The duplicated <see cref="PdfStreamData"/>.
		/// </returns>
		public PdfStreamData Clone(PdfStream stream, PdfStream sourceStream)
		{
			CopyFileDataSourceToMemory(sourceStream, false);

			return new PdfStreamData(stream.Filter, stream.DecodeParms)
			{
				source = this.source,
				decodedSource = this.decodedSource
			};
		}

		/// <summary>
		/// Initializes a new instance of the <see cref="PdfStreamData"/> class with the specified values.
		/// </summary>
		/// <param name="filter">
		/// The filter of this <see cref="PdfStreamData"/>.
		/// </param>
		/// <param name="decodeParms">
		/// The decode parameters of this <see cref="PdfStreamData"/>.
		/// </param>
		public PdfStreamData(PdfBasicObject filter, PdfBasicObject decodeParms)
		{
			if (filter != null && filter.IsContainer)
				((PdfBasicContainer)filter).SetDeepReadOnly();
			if (decodeParms != null && decodeParms.IsContainer)
				((PdfBasicContainer)decodeParms).SetDeepReadOnly();

			this.Filter = filter;
			this.DecodeParms = decodeParms;
		}

		/// <summary>
		/// Verifies if this <see cref="PdfStreamData"/> has the correct <see cref="PdfStreamDataState"/>.
		/// </summary>
		/// <param name="state">
		/// The <see cref="PdfStreamDataState"/> of this <see cref="PdfStreamData"/>.
		/// </param>
		/// <param name="stream">
		/// The <see cref="PdfStream"/> of this <see cref="PdfStreamData"/>.
		/// </param>
		public void Verify(PdfStreamDataState state, PdfStream stream)
		{
			if ((state == PdfStreamDataState.Decoded && this.decodedSource == null)
				|| (state == PdfStreamDataState.Encoded && this.source == null))
			{
				if (!object.Equals(this.Filter, stream.Filter))
				{
					throw new InvalidOperationException(Messages.InvalidPdfStreamEncodedDataState(PdfStream.FilterEntryInfo.Key));
				}
				if (!object.Equals(this.DecodeParms, stream.DecodeParms))
				{
					throw new InvalidOperationException(Messages.InvalidPdfStreamEncodedDataState(PdfStream.DecodeParmsEntryInfo.Key));
				}
				PdfStreamPdfFileDataSource source = this.source as PdfStreamPdfFileDataSource;
				if (source != null && source.Length != stream.Length)
				{
					throw new InvalidOperationException(Messages.InvalidPdfStreamEncodedDataState(PdfStream.LengthEntryInfo.Key));
				}
			}
		}

		/// <summary>
		/// Represents a collection of filter in <see cref="PdfStreamData"/>.
		/// </summary>
		private sealed class PdfStreamDataFilterCollection : PdfFilterCollection
		{
			/// <summary>
			/// Gets the <see cref="PdfStreamData"/> which contains this filter collection.
			/// </summary>
			/// <value>
			/// The <see cref="PdfStreamData"/> object.
			/// </value>
			[DebuggerBrowsable(DebuggerBrowsableState.Never)]
			private readonly PdfStreamData data;

			/// <summary>
			/// Gets the filter object for this <see cref="PdfFilterCollection"/>.
			/// </summary>
			/// <value>
			/// The filter object for this <see cref="PdfFilterCollection"/>.
			/// </value>
			private protected sealed override PdfBasicObject Filter
			{
				get { return this.data.Filter; }
				set { throw new NotSupportedException(); }
			}

			/// <summary>
			/// Gets the decode parameters object for this <see cref="PdfFilterCollection"/>.
			/// </summary>
			/// <value>
			/// The decode parameters object for this <see cref="PdfFilterCollection"/>.
			/// </value>
			private protected sealed override PdfBasicObject DecodeParms
			{
				get { return this.data.DecodeParms; }
				set { throw new NotSupportedException(); }
			}

			/// <summary>
			/// Initializes a new instance of the <see cref="PdfStreamDataFilterCollection"/> class with the specified values.
			/// </summary>
			/// <param name="data">
			/// The parent data of this <see cref="PdfStreamData"/>.
			/// </param>
			public PdfStreamDataFilterCollection(PdfStreamData data)
			{
				this.data = data;
			}
		}

		/// <summary>
		/// Represents a stream which allows you to replace source data with decoded stream data.
		/// </summary>
		private sealed class SetDecodedSourceStream : ReadOnlyTransformStream
		{
			private readonly PdfStreamData data;

			private MemoryStream decodedStream;

			private bool readToEnd;

			/// <summary>
			/// Initializes a new instance of the <see cref="SetDecodedSourceStream"/> class with the specified values.
			/// </summary>
			/// <param name="data">
			/// The data of this <see cref="PdfStreamData"/>.
			/// </param>
			/// <param name="baseStream">
			/// The source stream that is associated with the new <see cref="SetDecodedSourceStream"/>.
			/// </param>
			/// <param name="decodedLength">
			/// The length of the decoded data.
			/// </param>
			public SetDecodedSourceStream(PdfStreamData data, Stream baseStream, int? decodedLength)
				: base(baseStream, false)
			{
				this.data = data;
				this.decodedStream = decodedLength != null ? new MemoryStream(decodedLength.Value) : new MemoryStream();
			}

			/// <summary>
			/// Reads a sequence of bytes and advances the position within the stream by the number of bytes read.
			/// </summary>
			/// <param name="buffer">
			/// This method reads data from the current stream and writes it into the <paramref name="buffer"/>.
			/// User can specify the starting position within the byte array that reading data to write it into;
			/// by specifying an offset value in <paramref name="offset"/>.
			/// <paramref name="count"/> value specifies the maximum number of bytes to read from the
			/// current stream and write it into <paramref name="buffer"/>.
			/// </param>
			/// <param name="offset">
			/// The zero-based byte offset in <paramref name="buffer"/> at which to begin storing the read data.
			/// </param>
			/// <param name="count">
			/// The maximum number of bytes to be read from the current <see cref="SetDecodedSourceStream"/>.
			/// </param>
			/// <returns>
			/// The total number of bytes read into the buffer.
			/// This can be less than the number of bytes requested if fewer bytes are currently available,
			/// or zero (0) if the end of the stream has been reached.
			/// </returns>
			public sealed override int Read(byte[] buffer, int offset, int count)
			{
				int result = this.BaseStream.Read(buffer, offset, count);
				this.decodedStream.Write(buffer, offset, result);
				if (result == 0 && count > 0)
				{
					this.readToEnd = true;
				}
				return result;
			}

			/// <summary>
			/// Reads a <see cref="byte"/> from the stream and advances the position within the stream by one byte,
			/// or returns -1 if at the end of the stream.
			/// </summary>
			/// <returns>
			/// The unsigned <see cref="byte"/> cast to an <see cref="int"/>, or -1 if at the end of the stream.
			/// </returns>
			public sealed override int ReadByte()
			{
				int result = this.BaseStream.ReadByte();
				if (result < 0)
				{
					this.readToEnd = true;
				}
				else
				{
					this.decodedStream.WriteByte((byte)result);
				}
				return result;
			}

			/// <summary>
			/// Releases the unmanaged resources used by this <see cref="SetDecodedSourceStream"/>
			/// and optionally releases the managed resources.
			/// </summary>
			/// <param name="disposing">
			/// True to release both managed and unmanaged resources; false to release only unmanaged resources.
			/// </param>
			protected sealed override void Dispose(bool disposing)
			{
				base.Dispose(disposing);
				if (disposing)
				{
					if (this.readToEnd)
					{
						this.decodedStream.Position = 0L;
						this.data.decodedSource = PdfStreamMemoryDataSource.FromStream(this.decodedStream);
					}
					this.decodedStream.Dispose();
					this.decodedStream = null;
				}
			}
		}
	}
}
