namespace RalsaLin.Pdf.Filters
{
	using System;
	using System.Collections.Generic;
	using System.Diagnostics;
	using System.IO;

	using RalsaLin.Compression;
	using RalsaLin.IO;
	using RalsaLin.Pdf.Objects;

	/// <summary>
	/// Represents a filter that decodes the data using Lempel-Ziv-Welch (LZW) adaptive compression.  The Predictor
	/// values require PDF 1.2 or greater version.
	/// </summary>
	internal sealed class PdfLZWDecodeFilter : PdfFilter
	{

		/// <summary>
		/// Gets the <see cref="PdfDictionaryEntryInfo"/> of Predictor entry in the <see cref="PdfFilter.DecodeParms"/> dictionary.
		/// </summary>
		/// <value>
		/// The <see cref="PdfDictionaryEntryInfo"/> of Predictor entry in the <see cref="PdfFilter.DecodeParms"/> dictionary.
		/// </value>
		/// <remarks>
		/// <para>
		/// This entry is a code that selects the predictor algorithm, if any was used in the encoding of the image data.
		/// </para>
		/// </remarks>
		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		internal static readonly PdfDictionaryEntryInfo PredictorEntryInfo = new PdfDictionaryEntryInfo("Predictor", PdfValueTypes.Number, 0x23, PdfVersion.PDF_1_0, PdfValueOptions.Optional, null);

		/// <summary>
		/// Gets the <see cref="PdfDictionaryEntryInfo"/> of Colors entry in the <see cref="PdfFilter.DecodeParms"/> dictionary.
		/// </summary>
		/// <value>
		/// The <see cref="PdfDictionaryEntryInfo"/> of Colors entry in the <see cref="PdfFilter.DecodeParms"/> dictionary.
		/// </value>
		/// <remarks>
		/// <para>
		/// This entry is the number of interleaved color components per sample.
		/// </para>
		/// </remarks>
		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		internal static readonly PdfDictionaryEntryInfo ColorsEntryInfo = new PdfDictionaryEntryInfo("Colors", PdfValueTypes.Number, 0x23, PdfVersion.PDF_1_0, PdfValueOptions.Optional, null);

		/// <summary>
		/// Gets the <see cref="PdfDictionaryEntryInfo"/> of BitsPerComponent entry in the <see cref="PdfFilter.DecodeParms"/> dictionary.
		/// </summary>
		/// <value>
		/// The <see cref="PdfDictionaryEntryInfo"/> of BitsPerComponent entry in the <see cref="PdfFilter.DecodeParms"/> dictionary.
		/// </value>
		/// <remarks>
		/// <para>
		/// This entry is the number of bits used to represent each color component.
		/// </para>
		/// </remarks>
		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		internal static readonly PdfDictionaryEntryInfo BitsPerComponentEntryInfo = new PdfDictionaryEntryInfo("BitsPerComponent", PdfValueTypes.Number, 0x24, PdfVersion.PDF_1_0, PdfValueOptions.Optional, null);

		/// <summary>
		/// Gets the <see cref="PdfDictionaryEntryInfo"/> of Columns entry in the <see cref="PdfFilter.DecodeParms"/> dictionary.
		/// </summary>
		/// <value>
		/// The <see cref="PdfDictionaryEntryInfo"/> of Columns entry in the <see cref="PdfFilter.DecodeParms"/> dictionary.
		/// </value>
		/// <remarks>
		/// <para>
		/// This entry is the number of samples in each row.
		/// </para>
		/// </remarks>
		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		internal static readonly PdfDictionaryEntryInfo ColumnsEntryInfo = new PdfDictionaryEntryInfo("Columns", PdfValueTypes.Number, 0x24, PdfVersion.PDF_1_0, PdfValueOptions.Optional, null);

		/// <summary>
		/// Gets the <see cref="PdfDictionaryEntryInfo"/> of EarlyChange entry in the <see cref="PdfFilter.DecodeParms"/> dictionary.
		/// </summary>
		/// <value>
		/// The <see cref="PdfDictionaryEntryInfo"/> of EarlyChange entry in the <see cref="PdfFilter.DecodeParms"/> dictionary.
		/// </value>
		/// <remarks>
		/// <para>
		/// This entry redefines, for LZW decoding only, the point at which codes are increased from n to n+1 bit in length.
		/// </para>
		/// </remarks>
		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		private static readonly PdfDictionaryEntryInfo EarlyChangeEntryInfo = new PdfDictionaryEntryInfo("EarlyChange", PdfValueTypes.Number, 0x24, PdfVersion.PDF_1_0, PdfValueOptions.Optional, null);

		/// <summary>
		/// Gets an array of which represents a valid Bits Per Component.
		/// </summary>
		/// <value>
		/// An array of valid Bits Per Component.
		/// </value>
		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		internal static readonly int[] ValidBitsPerComponent = { 1, 2, 4, 8, 16 };

		/// <summary>
		/// Gets the filter type to this <see cref="PdfLZWDecodeFilter"/>.
		/// </summary>
		/// <value>
		/// The filter type to this <see cref="PdfLZWDecodeFilter"/>.
		/// </value>
		public override PdfFilterType FilterType
		{
			get
			{
				return PdfFilterType.LZWDecode;
			}
		}

		/// <summary>
		/// Gets the <see cref="PdfInteger"/> of Predictor entry in the <see cref="PdfFilter.DecodeParms"/> dictionary.
		/// </summary>
		/// <value>
		/// The <see cref="PdfInteger"/> of Predictor entry in the <see cref="PdfFilter.DecodeParms"/> dictionary.
		/// </value>
		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		private PdfInteger PredictorInteger
		{
			get
			{
				return DecodeParms.GetValue<PdfInteger>(PredictorEntryInfo);
			}
			set
			{
				if (value?.Value < 1)
				{
					throw new ArgumentOutOfRangeException(nameof(value), value, Messages.ArgumentLessThan(1));
				}

				if (value?.Value == 1)
				{
					value = null;
				}

				PdfDictionary dictionary = GetEditableDecodeParms();
				dictionary[PredictorEntryInfo] = value;
				if (value == null)
				{
					dictionary[ColorsEntryInfo] = null;
					dictionary[BitsPerComponentEntryInfo] = null;
					dictionary[ColumnsEntryInfo] = null;
				}
			}
		}

		/// <summary>
		/// Gets or sets a code that selects the predictor algorithm.
		/// </summary>
		/// <value>
		/// A code that selects the predictor algorithm.
		/// </value>
		/// <remarks>
		/// This entry is a code that selects the predictor algorithm, if any was used in the encoding of the image data.
		/// </remarks>
		public int Predictor
		{
			get
			{
				return PredictorInteger?.Value ?? 1;
			}
			set
			{
				this.PredictorInteger = (value == 1) ? null : PdfInteger.Create(value);
			}
		}

		/// <summary>
		/// Gets or sets the <see cref="PdfPredictorFunction"/> value of the predictor function this <see cref="PdfLZWDecodeFilter"/>.
		/// </summary>
		/// <value>
		/// The <see cref="PdfPredictorFunction"/> value of the predictor function this <see cref="PdfLZWDecodeFilter"/>.
		/// </value>
		public PdfPredictorFunction PredictorFunction
		{
			get
			{
				PdfInteger predictorInteger = PredictorInteger;
				if (predictorInteger == null)
				{
					return PdfPredictorFunction.None;
				}
				return PdfEnum.GetEnum<PdfPredictorFunction>(predictorInteger).GetValueOrDefault();
			}
			set
			{
				this.PredictorInteger = (value == PdfPredictorFunction.None) ? null : PdfEnum.GetInteger(value);
			}
		}

		/// <summary>
		/// Gets or sets the number of interleaved color components per sample.
		/// </summary>
		/// <value>
		/// The number of interleaved color components per sample.
		/// </value>
		/// <exception cref="InvalidOperationException">
		/// <see cref="Predictor"/> is not greater than 1.
		/// </exception>
		/// <remarks>
		/// This entry is the number of interleaved color components per sample.
		/// </remarks>
		public int Colors
		{
			get
			{
				return DecodeParms.GetValue<PdfInteger>(ColorsEntryInfo)?.Value ?? 1;
			}

			set
			{
				if (value < 1)
				{
					throw new ArgumentOutOfRangeException(nameof(value), value, Messages.ArgumentLessThan(1));
				}

				if (this.Predictor <= 1)
				{
					throw new InvalidOperationException("Predictor is not greater than 1.");
				}

				this.GetEditableDecodeParms()[ColorsEntryInfo] = (value == 1) ? null : PdfInteger.Create(value);
			}
		}

		/// <summary>
		/// Gets or sets the number of bits used to represent each color component.
		/// </summary>
		/// <value>
		/// The number of bits used to represent each color component.
		/// </value>
		/// <exception cref="InvalidOperationException">
		/// <see cref="Predictor"/> is not greater than 1.
		/// </exception>
		/// <remarks>
		/// This entry is the number of bits used to represent each color component.
		/// </remarks>
		public int BitsPerComponent
		{
			get
			{
				return DecodeParms.GetValue<PdfInteger>(BitsPerComponentEntryInfo)?.Value ?? 8;
			}

			set
			{
				if (Array.IndexOf(ValidBitsPerComponent, value) < 0)
				{
					throw new ArgumentOutOfRangeException(nameof(value), value, Messages.ArgumentMustBeOneOfTheFollowing(ValidBitsPerComponent));
				}

				if (this.Predictor <= 1)
				{
					throw new InvalidOperationException("Predictor is not greater than 1.");
				}

				this.GetEditableDecodeParms()[BitsPerComponentEntryInfo] = (value == 8) ? null : PdfInteger.Create(value);
			}
		}

		/// <summary>
		/// Gets or sets the number of columns.
		/// </summary>
		/// <value>
		/// The number of columns.
		/// </value>
		/// <exception cref="InvalidOperationException">
		/// <see cref="Predictor"/> is not greater than 1.
		/// </exception>
		/// <remarks>
		/// This entry is the number of samples in each row.
		/// </remarks>
		public int Columns
		{
			get
			{
				return DecodeParms.GetValue<PdfInteger>(ColumnsEntryInfo)?.Value ?? 1;
			}

			set
			{
				if (value < 1)
				{
					throw new ArgumentOutOfRangeException(nameof(value), value, Messages.ArgumentLessThan(1));
				}

				if (Predictor <= 1)
				{
					throw new InvalidOperationException("Predictor is not greater than 1.");
				}

				GetEditableDecodeParms()[ColumnsEntryInfo] = (value == 1) ? null : PdfInteger.Create(value);
			}
		}

		/// <summary>
		/// Gets or sets a code that if equal to 0 then the decoder redefines the point at which codes are increased from n to n+1 bit in lenght.
		/// </summary>
		/// <value>
		/// A code that if equal to 0 then the decoder redefines the point at which codes are increased from n to n+1 bit in lenght.
		/// </value>
		/// <remarks>
		/// This entry redefines, for LZW decoding only, the point at which codes are increased from n to n+1 bit in length.
		/// </remarks>
		public bool EarlyChange
		{
			get
			{
				return DecodeParms.GetValue<PdfInteger>(EarlyChangeEntryInfo)?.Value != 0;
			}

			set
			{
				GetEditableDecodeParms()[EarlyChangeEntryInfo] = (value) ? null : PdfInteger.Zero;
			}
		}

		/// <summary>
		/// Initializes a new instance of the <see cref="PdfLZWDecodeFilter"/> class with the specified values.
		/// </summary>
		/// <param name="parent">
		/// The parent of this <see cref="PdfLZWDecodeFilter"/>.
		/// </param>
		/// <param name="index">
		/// The index of this <see cref="PdfLZWDecodeFilter"/> in the parent collection.
		/// </param>
		internal PdfLZWDecodeFilter(PdfFilterCollection parent, int index) : base(parent, index)
		{ }

		/// <summary>
		/// Opens a <see cref="Stream"/> that provides access to the encoded or decoded data that is
		/// associated with this filter with the specified mode, based on a specified source stream.
		/// </summary>
		/// <param name="mode">
		/// One of the enumeration values that specifies whether the returned <see cref="Stream"/> object is used only for reading or writing or both.
		/// </param>
		/// <param name="baseStream">
		/// The source stream that is associated with the new <see cref="Stream"/>
		/// that provides access to the encoded or decoded data that is associated with this filter.  This parameter can be null.
		/// </param>
		/// <param name="parentStream">
		/// The parent stream that is associated with the new <see cref="Stream"/>
		/// that provides access to the encoded or decoded data that is associated with this filter. This parameter can't be null.
		/// </param>
		/// <returns>
		/// A new <see cref="Stream"/> object that provides access to the encoded or decoded data that
		/// is associated with this filter.
		/// </returns>
		internal sealed override Stream Open(PdfStreamDataMode mode, Stream baseStream, PdfStream parentStream)
		{
			PdfPredictorFunction predictorFunction = this.PredictorFunction;
			switch (mode)
			{
				case PdfStreamDataMode.Read:
					switch (predictorFunction)
					{
						case PdfPredictorFunction.None:
							return new ReadOnlyStream(baseStream);
						case PdfPredictorFunction.TIFF2:
							return new TiffPredictorReadOnlyStream(this.Colors, this.BitsPerComponent, this.Columns, new ReadOnlyStream(baseStream), false);
						default:
							return new PngFilterReadOnlyStream(this.Colors, this.BitsPerComponent, this.Columns, new ReadOnlyStream(baseStream), false);
					}
				case PdfStreamDataMode.Write:
					switch (predictorFunction)
					{
						case PdfPredictorFunction.None:
							return new WriteOnlyStream(baseStream);
						case PdfPredictorFunction.TIFF2:
							return new TiffPredictorWriteOnlyStream(this.Colors, this.BitsPerComponent, this.Columns, new WriteOnlyStream(baseStream), false);
						default:
							return new PngFilterWriteOnlyStream((PngFilterType)((int)predictorFunction - 10), this.Colors, this.BitsPerComponent, this.Columns, new WriteOnlyStream(baseStream), false);
					}
			}
			return null;
		}

		internal sealed override bool CanOpen(PdfStreamDataMode mode)
		{
			return mode == PdfStreamDataMode.Read || mode == PdfStreamDataMode.Write;
		}

		/// <summary>
		/// Optimizes the decode parameters this <see cref="PdfFilter"/> and returns true if successful.
		/// </summary>
		/// <returns>
		/// True if this <see cref="PdfFilter"/> has been successfully optimized, false if nothing has optimized.
		/// </returns>
		internal sealed override bool OptimizeDecodeParms()
		{
			PdfDictionary decodeParms = this.DecodeParms;

			if (decodeParms == null || decodeParms.Count == 0)
			{
				return true;
			}

			PdfDictionary clone = null;

			if (decodeParms.GetValue<PdfInteger>(PredictorEntryInfo)?.Value == 1)
			{
				this.GetEditableDecodeParms(ref clone)[PredictorEntryInfo] = null;
			}

			if (decodeParms.GetValue<PdfInteger>(ColorsEntryInfo)?.Value == 1)
			{
				this.GetEditableDecodeParms(ref clone)[ColorsEntryInfo] = null;
			}

			if (decodeParms.GetValue<PdfInteger>(BitsPerComponentEntryInfo)?.Value == 8)
			{
				this.GetEditableDecodeParms(ref clone)[BitsPerComponentEntryInfo] = null;
			}

			if (decodeParms.GetValue<PdfInteger>(ColumnsEntryInfo)?.Value == 1)
			{
				this.GetEditableDecodeParms(ref clone)[ColumnsEntryInfo] = null;
			}

			PdfInteger earlyChange = decodeParms.GetValue<PdfInteger>(EarlyChangeEntryInfo);
			if (earlyChange != null && earlyChange.Value != 0)
			{
				this.GetEditableDecodeParms(ref clone)[EarlyChangeEntryInfo] = null;
			}

			return base.OptimizeDecodeParms();
		}

		/// <summary>
		/// Represents a read only stream of the LZW Decode filter.
		/// </summary>
		private sealed class ReadOnlyStream : ReadOnlyTransformStream
		{
			private readonly IDecoder decoder = new Decoder();

			private MemoryStream bufferStream;

			public ReadOnlyStream(Stream baseStream) : base(baseStream, false)
			{ }

			public override int Read(byte[] buffer, int offset, int count)
			{
				// we need to decode all the data before we can read it
				if (this.bufferStream == null)
				{
					decoder.Decode(base.BaseStream, this.bufferStream = new MemoryStream());
					this.bufferStream.Position = 0L;
				}
				return this.bufferStream.Read(buffer, offset, count);
			}

			/// <summary>
			/// Represents a LZW decoder.
			/// </summary>
			private sealed class Decoder : IDecoder
			{
				private static readonly int[] andTable = new int[] { 511, 1023, 2047, 4095 };

				private readonly byte[] inputWindow = new byte[2];

				private byte[][] lzwTable;

				private int currentData;

				private int currentBits;

				private int bitsToGet = 9;

				private int tableIndex;

				private int oldCode;

				public void Decode(Stream inputStream, Stream outputStream)
				{
					bool end = false;
					int i = 0;
					int data;
					if (this.lzwTable == null)
					{
						this.ClearTable();
						this.oldCode = -1;
					}
					while ((data = inputStream.ReadByte()) != -1)
					{
						byte b = (byte)data;
						if (end)
						{
							break;
						}

						this.inputWindow[i++] = b;

						if ((this.bitsToGet - this.currentBits + 7) / 8 == i)
						{
							int nextCode = this.NextCode;
							switch (nextCode)
							{
								case 256:
									this.ClearTable();
									this.oldCode = -1;
									break;
								case 257:
									end = true;
									break;
								default:
									if (nextCode >= 0 && nextCode <= 4095)
									{
										this.Decode(outputStream, nextCode);
									}
									break;
							}
							i = 0;
						}
					}
				}

				private int NextCode
				{
					get
					{
						int inputIndex = 0;
						try
						{
							this.currentData = (this.currentData << 8) | (this.inputWindow[inputIndex++] & 0xFF);
							this.currentBits += 8;
							if (this.currentBits < this.bitsToGet)
							{
								this.currentData = (this.currentData << 8) | (this.inputWindow[inputIndex++] & 0xFF);
								this.currentBits += 8;
							}

							int r = (this.currentData >> (this.currentBits - this.bitsToGet)) & andTable[this.bitsToGet - 9];
							this.currentBits -= this.bitsToGet;
							return r;
						}
						catch
						{
							return 257;
						}
					}
				}

				private void ClearTable()
				{
					this.lzwTable = new byte[4096][];
					for (int i = 0; i < 256; i++)
					{
						this.lzwTable[i] = new byte[1];
						this.lzwTable[i][0] = (byte)i;
					}
					this.tableIndex = 258;
					this.bitsToGet = 9;
				}

				private void Decode(Stream outputStream, int code)
				{
					byte[] byteArray;
					byte[] oldBytes;

					if (code < this.tableIndex)
					{
						byteArray = this.lzwTable[code];
						if (byteArray == null)
						{
							return;
						}
						if (this.oldCode >= 0)
						{
							oldBytes = this.lzwTable[this.oldCode];
							this.AddEntry(oldBytes, byteArray[0]);
						}
					}
					else
					{
						if (this.oldCode < 0 || code > this.tableIndex)
						{
							return;
						}
						oldBytes = this.lzwTable[this.oldCode];
						int oldLength = oldBytes.Length;
						byteArray = new byte[oldLength + 1];
						System.Buffer.BlockCopy(oldBytes, 0, byteArray, 0, oldLength);
						byteArray[oldLength] = oldBytes[0];
						this.AddEntry(oldBytes, byteArray[0]);
					}
					outputStream.Write(byteArray, 0, byteArray.Length);
					this.oldCode = code;
				}

				private void AddEntry(byte[] oldBytes, byte newByte)
				{
					if (this.tableIndex >= this.lzwTable.Length)
					{
						return;
					}
					int oldLength = oldBytes.Length;
					byte[] newBytes = new byte[oldLength + 1];
					System.Buffer.BlockCopy(oldBytes, 0, newBytes, 0, oldLength);
					newBytes[oldLength] = newByte;
					this.lzwTable[this.tableIndex++] = newBytes;
					switch (this.tableIndex)
					{
						case 511:
							bitsToGet = 10;
							break;
						case 1023:
							bitsToGet = 11;
							break;
						case 2047:
							bitsToGet = 12;
							break;
					}
				}
			}
		}

		/// <summary>
		/// Represents a write only stream of the LZW Decode filter.
		/// </summary>
		private sealed class WriteOnlyStream : WriteOnlyTransformStream
		{
			private readonly IEncoder encoder = new Encoder();

			private MemoryStream bufferStream = new MemoryStream();

			public WriteOnlyStream(Stream baseStream) : base(baseStream, false)
			{ }

			public override void Write(byte[] buffer, int offset, int count)
			{
				this.bufferStream.Write(buffer, offset, count);
			}

			protected override void Dispose(bool disposing)
			{
				if (disposing && this.bufferStream != null)
				{
					this.bufferStream.Position = 0L;
					this.encoder.Encode(bufferStream, base.BaseStream);
					this.bufferStream.Dispose();
					this.bufferStream = null;
				}

				base.Dispose(disposing);
			}

			/// <summary>
			/// Represents a LZW encoder.
			/// </summary>
			private sealed class Encoder : IEncoder
			{
				private int bitsToGet = 9;

				private Dictionary<LZWTableKey, int> lzwTable;

				private int tableIndex;

				private int currentData;

				private int currentBits;

				public void Encode(Stream inputStream, Stream outputStream)
				{
					this.ClearTable(outputStream);

					List<byte> bytes = new List<byte>();
					int currentCode = -1;

					int data;
					while ((data = inputStream.ReadByte()) != -1)
					{
						byte b = (byte)data;
						bytes.Add(b);
						var key = new LZWTableKey(bytes.ToArray());
						int tableValue;
						if (this.lzwTable.TryGetValue(key, out tableValue))
						{
							currentCode = tableValue;
						}
						else
						{
							this.WriteCode(outputStream, currentCode);
							this.AddEntry(outputStream, key);
							bytes.Clear();
							bytes.Add(b);
							currentCode = this.lzwTable[new LZWTableKey(bytes.ToArray())];
						}
					}

					if (bytes.Count > 0)
					{
						this.WriteCode(outputStream, currentCode >= 0 ? currentCode : this.lzwTable[new LZWTableKey(bytes.ToArray())]);
						this.SetBitsToGet(outputStream, this.tableIndex + 1);
						bytes.Clear();
					}
					this.WriteCode(outputStream, 257);
					this.WriteEnd(outputStream);
				}

				private void ClearTable(Stream outputStream)
				{
					this.WriteCode(outputStream, 256);
					this.lzwTable = new Dictionary<LZWTableKey, int>(4096);
					for (int i = 0; i < 256; i++)
					{
						this.lzwTable.Add(new LZWTableKey(new[] { (byte)i }), i);
					}
					this.tableIndex = 258;
					this.bitsToGet = 9;
				}

				private void WriteCode(Stream outputStream, int code)
				{
					this.currentData |= code << (32 - this.bitsToGet - this.currentBits);
					this.currentBits += this.bitsToGet;
					if (this.currentBits >= 16)
					{
						outputStream.WriteByte((byte)((this.currentData >> 24) & 0xFF));
						outputStream.WriteByte((byte)((this.currentData >> 16) & 0xFF));
						this.currentData <<= 16;
						this.currentBits -= 16;
					}
				}

				private void WriteEnd(Stream outputStream)
				{
					if (this.currentBits > 0)
					{
						outputStream.WriteByte((byte)((this.currentData >> 24) & 0xFF));
						if (this.currentBits > 8)
						{
							outputStream.WriteByte((byte)((this.currentData >> 16) & 0xFF));
						}
					}
					this.currentData = 0;
					this.currentBits = 0;
				}

				private void AddEntry(Stream outputStream, LZWTableKey lzwTableKey)
				{
					this.lzwTable.Add(lzwTableKey, this.tableIndex++);
					this.SetBitsToGet(outputStream, this.tableIndex);
				}

				private void SetBitsToGet(Stream outputStream, int lzwTableIndex)
				{
					switch (lzwTableIndex)
					{
						case 0x200:
							bitsToGet = 10;
							break;
						case 0x400:
							bitsToGet = 11;
							break;
						case 0x800:
							bitsToGet = 12;
							break;
						case 0x1000:
							this.ClearTable(outputStream);
							break;
					}
				}

				/// <summary>
				/// Represents the key of lzwTable.
				/// </summary>
				private sealed class LZWTableKey : IEquatable<LZWTableKey>
				{
					public byte[] Bytes { get; private set; }

					private int hashCode = -1;

					public LZWTableKey(byte[] bytes)
					{
						this.Bytes = bytes;
					}

					public bool Equals(LZWTableKey other)
					{
						if (other == null)
						{
							return false;
						}

						if (this == other)
						{
							return true;
						}

						if (this.Bytes.Length != other.Bytes.Length)
						{
							return false;
						}

						for (int i = 0; i < this.Bytes.Length; i++)
						{
							if (this.Bytes[i] != other.Bytes[i])
							{
								return false;
							}
						}

						return true;
					}

					public override bool Equals(object obj)
					{
						return Equals(obj as LZWTableKey);
					}

					public override int GetHashCode()
					{
						if (this.hashCode < 0)
						{
							this.hashCode = 17;
							foreach (byte b in Bytes)
							{
								this.hashCode = (this.hashCode * 31) + b;
							}
						}
						return this.hashCode;
					}
				}
			}
		}
	}
}
