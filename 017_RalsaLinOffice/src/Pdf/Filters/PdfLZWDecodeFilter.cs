/*
 * Implements the LZWDecode filter for PDF streams. Its properties read and write Predictor,
 * Colors, BitsPerComponent, Columns and EarlyChange in DecodeParms, and a default value is stored
 * as an absent entry. Open chains an LZW codec with an optional TIFF or PNG predictor stream.
 * Reading decodes the whole base stream into memory on the first Read and serves bytes from that
 * buffer. Writing buffers every byte and encodes into the base stream only when the writer is
 * disposed. Both codecs use 9- to 12-bit codes with Clear (256) and EOD (257), widening the code
 * size as the table grows.
 */
using System;
using System.Diagnostics;
using System.Collections.Generic;
using System.IO;
using RalsaLin.Office.Pdf.Objects;
using RalsaLin.Office.Compression;

namespace RalsaLin.Office.Pdf.Filters {
	internal sealed class PdfLZWDecodeFilter: PdfFilter {
		public override PdfFilterType FilterType {
			get { return PdfFilterType.LZWDecode; }
		}

		/// <summary>
		/// Predictor lives in DecodeParms; an absent entry means 1, which is no prediction.
		/// </summary>
		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		internal static readonly PdfDictionaryEntryInfo PredictorEntryInfo = new PdfDictionaryEntryInfo("Predictor", PdfValueTypes.Number, 35, PdfVersion.PDF_1_0, PdfValueOptions.Optional);
		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		private PdfInteger PredictorInteger {
			get {
				return DecodeParms.GetValue<PdfInteger>(PredictorEntryInfo);
			}
			// Values below 1 are rejected and 1 is stored as no entry. Removing the predictor also
			// removes Colors, BitsPerComponent and Columns, whose setters accept values only while
			// Predictor is greater than 1.
			set {
				if(value?.Value < 1)
					throw new ArgumentOutOfRangeException(nameof(value), value,
						Messages.ArgumentLessThan(1));
				if(value?.Value == 1)
					value = null;
				var decodeParms = GetEditableDecodeParms();
				decodeParms[PredictorEntryInfo] = value;
				if(value == null) {
					decodeParms[ColorsEntryInfo] =
						decodeParms[BitsPerComponentEntryInfo] =
						decodeParms[ColumnsEntryInfo] = null;
				}
			}
		}

		public int Predictor {
			get { return PredictorInteger?.Value ?? 1; }
			set { PredictorInteger = value == 1 ? null : PdfInteger.Create(value); }
		}

		public PdfPredictorFunction PredictorFunction {
			// Falls back to None when Predictor is absent; otherwise the stored integer is read as
			// the enum.
			get { return PredictorInteger?.GetEnum<PdfPredictorFunction>() ?? PdfPredictorFunction.None; }
			set { PredictorInteger = value == PdfPredictorFunction.None ? null : PdfEnum.GetInteger(value); }
		}

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		internal static readonly PdfDictionaryEntryInfo ColorsEntryInfo = new PdfDictionaryEntryInfo("Colors", PdfValueTypes.Number, 35, PdfVersion.PDF_1_0, PdfValueOptions.Optional);
		public int Colors {
			get { return DecodeParms.GetValue<PdfInteger>(ColorsEntryInfo)?.Value ?? 1; }
			// Defaults to 1, and 1 is stored as no entry. The setter requires Predictor to be
			// greater than 1, so Predictor must be set before Colors, BitsPerComponent or Columns.
			set {
				if(value < 1)
					throw new ArgumentOutOfRangeException(nameof(value), value, Messages.ArgumentLessThan(1));
				if(Predictor <= 1)
					throw new InvalidOperationException("Predictor is not greater than 1.");
				GetEditableDecodeParms()[ColorsEntryInfo] = value == 1 ? null : PdfInteger.Create(value);
			}
		}

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		internal static readonly PdfDictionaryEntryInfo BitsPerComponentEntryInfo = new PdfDictionaryEntryInfo("BitsPerComponent", PdfValueTypes.Number, 36, PdfVersion.PDF_1_0, PdfValueOptions.Optional);
		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		internal static readonly int[] ValidBitsPerComponent = new int[] { 1, 2, 4, 8, 16 };
		public int BitsPerComponent {
			get { return DecodeParms.GetValue<PdfInteger>(BitsPerComponentEntryInfo)?.Value ?? 8; }
			// Only 1, 2, 4, 8 or 16 are accepted; 8 is the default and is stored as no entry.
			set {
				if(Array.IndexOf(ValidBitsPerComponent, value) < 0)
					throw new ArgumentOutOfRangeException(nameof(value), value,
						Messages.ArgumentMustBeOneOfTheFollowing(ValidBitsPerComponent));
				if(Predictor <= 1)
					throw new InvalidOperationException("Predictor is not greater than 1.");
				GetEditableDecodeParms()[BitsPerComponentEntryInfo] = value == 8 ? null : PdfInteger.Create(value);
			}
		}

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		internal static readonly PdfDictionaryEntryInfo ColumnsEntryInfo = new PdfDictionaryEntryInfo("Columns", PdfValueTypes.Number, 36, PdfVersion.PDF_1_0, PdfValueOptions.Optional);
		public int Columns {
			get { return DecodeParms.GetValue<PdfInteger>(ColumnsEntryInfo)?.Value ?? 1; }
			set {
				if(value < 1)
					throw new ArgumentOutOfRangeException(nameof(value), value, Messages.ArgumentLessThan(1));
				if(Predictor <= 1)
					throw new InvalidOperationException("Predictor is not greater than 1.");
				GetEditableDecodeParms()[ColumnsEntryInfo] = value == 1 ? null : PdfInteger.Create(value);
			}
		}

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		private static readonly PdfDictionaryEntryInfo EarlyChangeEntryInfo = new PdfDictionaryEntryInfo("EarlyChange", PdfValueTypes.Number, 36, PdfVersion.PDF_1_0, PdfValueOptions.Optional);
		public bool EarlyChange {
			// An absent entry counts as 1, which reads as true. True is stored by removing the
			// entry and false as integer 0.
			get { return (DecodeParms.GetValue<PdfInteger>(EarlyChangeEntryInfo)?.Value ?? 1) != 0; }
			set { GetEditableDecodeParms()[EarlyChangeEntryInfo] = value ? null : PdfInteger.Zero; }
		}

		/// <summary>
		/// In Read mode data flows from the base stream through the LZW decoder and then the
		/// predictor stream. In Write mode the caller writes into the predictor stream, which feeds
		/// the LZW encoder over the base stream. Other modes return null, matching CanOpen.
		/// </summary>
		internal override Stream Open(PdfStreamDataMode mode, Stream baseStream, PdfStream parentStream) {
			var predictorFunction = PredictorFunction;
			switch(mode) {
				case PdfStreamDataMode.Read:
					switch(predictorFunction) {
						case PdfPredictorFunction.None:
							return new ReadOnlyStream(baseStream);
						case PdfPredictorFunction.TIFF2:
							return new TiffPredictorReadOnlyStream(Colors, BitsPerComponent,
								Columns, new ReadOnlyStream(baseStream));
						default://Case PngFilterPredictorFunction
							return new PngFilterReadOnlyStream(Colors, BitsPerComponent,
								Columns, new ReadOnlyStream(baseStream));
					}
				case PdfStreamDataMode.Write:
					switch(predictorFunction) {
						case PdfPredictorFunction.None:
							return new WriteOnlyStream(baseStream);
						case PdfPredictorFunction.TIFF2:
							return new TiffPredictorWriteOnlyStream(Colors, BitsPerComponent,
								Columns, new WriteOnlyStream(baseStream));
						default://Case PngFilterPredictorFunction
							// The PNG filter type is the predictor function value minus 10, cast
							// through byte.
							return new PngFilterWriteOnlyStream((PngFilterType)(byte)(predictorFunction - 10),
								Colors, BitsPerComponent, Columns, new WriteOnlyStream(baseStream));
					}
				default:
					return null;
			}
		}
		internal override bool CanOpen(PdfStreamDataMode mode) {
			return mode == PdfStreamDataMode.Read || mode == PdfStreamDataMode.Write;
		}

		/// <summary>
		/// Removes entries that hold their default values: Predictor 1, Colors 1, BitsPerComponent
		/// 8 and Columns 1. It also removes any nonzero EarlyChange, which reads as true just like
		/// an absent entry. Every removal goes through the same newDecodeParms reference before the
		/// base optimization runs, and with no parameters it returns true at once.
		/// </summary>
		internal override bool OptimizeDecodeParms() {
			var decodeParms = DecodeParms;
			if(decodeParms == null || decodeParms.Count == 0)
				return true;
			PdfDictionary newDecodeParms = null;
			if(decodeParms.GetValue<PdfInteger>(PredictorEntryInfo)?.Value == 1)
				GetEditableDecodeParms(ref newDecodeParms)[PredictorEntryInfo] = null;
			if(decodeParms.GetValue<PdfInteger>(ColorsEntryInfo)?.Value == 1)
				GetEditableDecodeParms(ref newDecodeParms)[ColorsEntryInfo] = null;
			if(decodeParms.GetValue<PdfInteger>(BitsPerComponentEntryInfo)?.Value == 8)
				GetEditableDecodeParms(ref newDecodeParms)[BitsPerComponentEntryInfo] = null;
			if(decodeParms.GetValue<PdfInteger>(ColumnsEntryInfo)?.Value == 1)
				GetEditableDecodeParms(ref newDecodeParms)[ColumnsEntryInfo] = null;
			if((decodeParms.GetValue<PdfInteger>(EarlyChangeEntryInfo)?.Value ?? 0) != 0)
				GetEditableDecodeParms(ref newDecodeParms)[EarlyChangeEntryInfo] = null;
			return base.OptimizeDecodeParms();
		}

		internal PdfLZWDecodeFilter(PdfFilterCollection parent,
				int index): base(parent, index) { }

		private sealed class ReadOnlyStream: IO.ReadOnlyTransformStream {
			//PDF 32000-1:2008 7.4.4 LZW and Flate Filters
			// Implementations shall read and interpret the CLEAR-TABLE (256), EOD (257), and
			// FILL-ORDER commands as described by the LZW algorithm; however, they shall
			// ignore all FILL-BITS commands (see 7.4.4.3, "LZWDecode and FlateDecode Parameters").
			private sealed class Decoder: PdfFilter.IDecoder {
				/// <summary>
				/// Masks for 9-, 10-, 11- and 12-bit codes, indexed by bitsToGet - 9.
				/// </summary>
				private static readonly int[] andTable = new int[] { 511, 1023, 2047, 4095 };

				/// <summary>
				/// Holds the one or two input bytes that complete the next code.
				/// </summary>
				private readonly byte[] inputWindow = new byte[2];
				private byte[][] lzwTable;
				private int bitsToGet = 9;
				private int currentData;
				/// <summary>
				/// Count of not-yet-consumed bits at the low end of currentData.
				/// </summary>
				private int currentBits;
				private int tableIndex;
				/// <summary>
				/// -1 means there is no previous code, as after a Clear, so the next code adds no
				/// table entry.
				/// </summary>
				private int oldCode = -1;

				public void Decode(Stream inputStream, Stream outputStream) {
					// The table is built on the first call and kept across calls.
					if(lzwTable == null)
						ClearTable();
					var eodFound = false;
					int readIndex = 0;
					int data;
					while((data = inputStream.ReadByte()) != -1 && !eodFound) {
						byte readByte = (byte)data;
						inputWindow[readIndex++] = readByte;
						// A code is taken once enough bytes are buffered: (bitsToGet - currentBits
						// + 7) / 8. For a 9-bit code with 0 bits pending that is 2 bytes; with 7
						// bits pending it is 1 byte.
						if((bitsToGet - currentBits + 7) / 8 == readIndex) {
							var code = NextCode;
							switch(code) {
								case 256://Clear
									ClearTable();
									oldCode = -1;
									break;
								case 257://EOD
									eodFound = true;
									break;
								default:
									if(code >= 0 && code <= 4095)    //PDFs can generate invalid codes.
										Decode(outputStream, code);
									break;
							}
							// The window restarts for the next code; leftover bits stay in
							// currentData.
							readIndex = 0;
						}
					}
				}

				/// <summary>
				/// Shifts the buffered bytes into currentData and takes its top bitsToGet pending
				/// bits. Example: with 0 bits pending, two bytes give 16 bits; the code is bits 15
				/// to 7, and 7 bits remain for the next code. Older bits shifted past the int's
				/// width are removed by the mask.
				/// </summary>
				private int NextCode {
					get {
						int nextData = 0;
						try {
							currentData = (currentData << 8) | (inputWindow[nextData++] & 0xff);
							currentBits += 8;
							if(currentBits < bitsToGet) {
								currentData = (currentData << 8) | (inputWindow[nextData++] & 0xff);
								currentBits += 8;
							}

							var ret = (currentData >> (currentBits - bitsToGet)) & andTable[bitsToGet - 9];
							currentBits -= bitsToGet;
							return ret;
						} catch {
							return 257;
						}
					}
				}

				/// <summary>
				/// Entries 0-255 are single bytes, and 256 and 257 are reserved for Clear and EOD.
				/// New entries therefore start at 258, with 9-bit codes.
				/// </summary>
				private void ClearTable() {
					lzwTable = new byte[4096][];
					for(var arrCount = 0; arrCount < 256; ++arrCount) {
						lzwTable[arrCount] = new byte[] { (byte)arrCount };
					}

					tableIndex = 258;
					bitsToGet = 9;
				}

				/// <summary>
				/// A known code outputs its entry and adds the previous entry plus the first byte
				/// of this one. A code equal to tableIndex outputs the previous entry plus that
				/// entry's first byte: after 65 ('A'), code 258 outputs AA and stores it at 258.
				/// Codes beyond tableIndex, or that case with no previous code, are skipped with no
				/// output.
				/// </summary>
				private void Decode(Stream outputStream, int code) {
					byte[] data;
					if(code < tableIndex) {
						data = lzwTable[code];
						if(oldCode >= 0) {
							var oldData = lzwTable[oldCode];
							AddEntry(oldData, data[0]);
						}
					} else {
						if(oldCode < 0 || code > tableIndex)
							return;
						var oldData = lzwTable[oldCode];
						var oldDataSize = oldData.Length;
						data = new byte[oldDataSize + 1];
						Buffer.BlockCopy(oldData, 0, data, 0, oldDataSize);
						data[oldDataSize] = oldData[0];
						AddEntry(oldData, data[0]);
					}
					outputStream.Write(data, 0, data.Length);
					oldCode = code;
				}

				/// <summary>
				/// Once 4096 entries exist no more are added, and codes stay 12 bits. Widths grow
				/// when tableIndex reaches 511, 1023 and 2047, one below the encoder's 512, 1024
				/// and 2048, because the decoder adds each entry one code later than the encoder.
				/// </summary>
				private void AddEntry(byte[] oldBytes, byte newByte) {
					if(tableIndex >= lzwTable.Length)
						return;
					int oldBytesSize = oldBytes.Length;
					var newBytes = new byte[oldBytesSize + 1];
					Buffer.BlockCopy(oldBytes, 0, newBytes, 0, oldBytesSize);
					newBytes[oldBytesSize] = newByte;
					lzwTable[tableIndex++] = newBytes;

					switch(tableIndex) {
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

			/// <summary>
			/// Null until the first Read, which decodes the entire base stream into it; later reads
			/// only drain it.
			/// </summary>
			private MemoryStream bufferStream;
			private readonly PdfFilter.IDecoder decoder = new Decoder();

			public ReadOnlyStream(Stream baseStream): base(baseStream) { }

			public override int Read(byte[] buffer, int offset, int count) {
				// The first call decodes everything and rewinds the buffer so reads start at its
				// beginning.
				if(bufferStream == null) {
					decoder.Decode(BaseStream, bufferStream = new MemoryStream());
					bufferStream.Position = 0;
				}
				return bufferStream.Read(buffer, offset, count);
			}
		}

		private sealed class WriteOnlyStream: IO.WriteOnlyTransformStream {
			//PDF 32000-1:2008 7.4.4 LZW and Flate Filters
			//Interactive codewords indicating a new character sequence shall be issued as necessary;
			//there is no requirement that longest-match parsing shall be used.
			private sealed class Encoder: PdfFilter.IEncoder {
				/// <summary>
				/// Compares byte sequences by content so they can key the dictionary. The hash is
				/// computed once and cached, with -1 marking it as not yet computed, so a negative
				/// hash is recomputed on each call.
				/// </summary>
				private sealed class LZWTableKey: IEquatable<LZWTableKey> {
					public byte[] Bytes { get; }

					private int hashCode = -1;

					public LZWTableKey(byte[] bytes) {
						Bytes = bytes;
					}

					public bool Equals(LZWTableKey other) {
						if(other == null)
							return false;
						if(this == other)
							return true;
						if(Bytes.Length != other.Bytes.Length)
							return false;
						for(var i = 0; i < Bytes.Length; i++) {
							if(Bytes[i] != other.Bytes[i])
								return false;
						}
						return true;
					}

					public override bool Equals(object obj) {
						return Equals(obj as LZWTableKey);
					}

					public override int GetHashCode() {
						if(hashCode < 0) {
							hashCode = 17;
							foreach(var b in Bytes) {
								hashCode = (hashCode * 31) + b;  //Simple hash combination
							}
						}
						return hashCode;
					}
				}

				/// <summary>
				/// Maps each known byte sequence to its code.
				/// </summary>
				private Dictionary<LZWTableKey, int> lzwTable;
				private int bitsToGet = 9;
				private int tableIndex;
				/// <summary>
				/// Bit accumulator: currentBits pending bits sit at the top of currentData.
				/// </summary>
				private int currentData;
				private int currentBits;

				/// <summary>
				/// Greedy LZW: the sequence grows while it is in the table. When it is not, the
				/// prefix's code is written, the extended sequence becomes a new entry, and the
				/// sequence restarts with the last byte. Example 'AAA': codes 256, 65, 258 (new
				/// entry AA at 258), then 257.
				/// </summary>
				public void Encode(Stream inputStream, Stream outputStream) {
					ClearTable(outputStream);
					var currentSequence = new List<byte>();
					var code = -1;
					int readByte;
					while((readByte = inputStream.ReadByte()) != -1) {
						var b = (byte)readByte;
						currentSequence.Add(b);
						var currentKey = new LZWTableKey(currentSequence.ToArray());
						if(lzwTable.TryGetValue(currentKey, out var currentCode))
							code = currentCode;
						else {
							// code holds the prefix's code here. It is never -1, because the first
							// byte always matches a single-byte entry.
							WriteCode(outputStream, code);
							AddEntry(outputStream, currentKey);
							currentSequence.Clear();
							currentSequence.Add(b);
							code = lzwTable[new LZWTableKey(currentSequence.ToArray())];
						}
					}
					// After the final code the width moves as the decoder's will after reading
					// that code, so EOD is written in the width the decoder expects.
					if(currentSequence.Count > 0) {
						WriteCode(outputStream, code >= 0
							? code : lzwTable[new LZWTableKey(currentSequence.ToArray())]);
						SetBitsToGet(outputStream, tableIndex + 1);//Do not add a table entry, would be unnecessary anyway
						currentSequence.Clear();
					}
					WriteCode(outputStream, 257);
					WriteEnd(outputStream);
				}

				/// <summary>
				/// Clear is written in the current width before the reset, so after a full table it
				/// goes out as 12 bits.
				/// </summary>
				private void ClearTable(Stream outputStream) {
					WriteCode(outputStream, 256);//Clear
					lzwTable = new Dictionary<LZWTableKey, int>(4096);
					for(var arrCount = 0; arrCount < 256; ++arrCount) {
						lzwTable.Add(new LZWTableKey(new byte[] { (byte)arrCount }), arrCount);
					}
					tableIndex = 258;
					bitsToGet = 9;
				}

				/// <summary>
				/// Packs codes MSB first below the pending bits of a 32-bit accumulator and emits
				/// two bytes whenever 16 or more bits are pending. Example: two 9-bit codes make 18
				/// bits, so two bytes are written and 2 bits carry over. At most 15 + 12 = 27 bits
				/// are ever pending, so the accumulator does not overflow.
				/// </summary>
				private void WriteCode(Stream outputStream, int code) {
					currentData |= code << (32 - bitsToGet - currentBits);
					currentBits += bitsToGet;
					if(currentBits >= 16) {
						outputStream.WriteByte((byte)(currentData >> 24));
						outputStream.WriteByte((byte)(currentData >> 16));
						currentData <<= 16;
						currentBits -= 16;
					}
				}

				/// <summary>
				/// Writes the last one or two partial bytes, zero-padded at the low end, and resets
				/// the accumulator.
				/// </summary>
				private void WriteEnd(Stream outputStream) {
					if(currentBits > 0) {
						outputStream.WriteByte((byte)(currentData >> 24));
						if(currentBits > 8)
							outputStream.WriteByte((byte)(currentData >> 16));
					}
					currentData = 0;
					currentBits = 0;
				}

				private void AddEntry(Stream outputStream, LZWTableKey lzwTableKey) {
					lzwTable.Add(lzwTableKey, tableIndex++);
					SetBitsToGet(outputStream, tableIndex);
				}

				/// <summary>
				/// Widths grow to 10, 11 and 12 bits when 512, 1024 and 2048 entries exist. At 4096
				/// the table is cleared and a Clear code is emitted.
				/// </summary>
				private void SetBitsToGet(Stream outputStream, int lzwTableIndex) {
					switch(lzwTableIndex) {
						case 512:
							bitsToGet = 10;
							break;
						case 1024:
							bitsToGet = 11;
							break;
						case 2048:
							bitsToGet = 12;
							break;
						case 4096:
							ClearTable(outputStream);
							break;
					}
				}
			}

			/// <summary>
			/// All written bytes gather here. Encoding happens only in Dispose, so nothing reaches
			/// the base stream until the writer is disposed.
			/// </summary>
			private MemoryStream bufferStream = new MemoryStream();
			private readonly PdfFilter.IEncoder encoder = new Encoder();

			public WriteOnlyStream(Stream baseStream): base(baseStream) { }

			public override void Write(byte[] buffer, int offset, int count) {
				bufferStream.Write(buffer, offset, count);
			}

			protected override void Dispose(bool disposing) {
				// Encodes the buffered data before base.Dispose runs, then sets the buffer to null
				// so a second Dispose skips this step.
				if(disposing && bufferStream != null) {
					bufferStream.Position = 0;
					encoder.Encode(bufferStream, BaseStream);
					bufferStream.Dispose();
					bufferStream = null;
				}
				base.Dispose(disposing);
			}
		}
	}
}
