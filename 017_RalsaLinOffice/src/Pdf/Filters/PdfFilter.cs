/*
 * Forms the base for PDF stream filters. Each instance is tied to one index in a
 * PdfFilterCollection and keeps the filter name it found there when built. Its accessors call
 * Verify, which throws once that slot holds a different name. Create maps a PdfFilterType to its
 * concrete subclass and falls back to an unknown filter, while GetPdfFilterType maps a runtime
 * type back to its PdfFilterType. Subclasses implement Open and can use ReadOnlyStream, which
 * decodes the whole input on the first read, or WriteOnlyStream, which encodes everything on
 * dispose. Equality depends on the collection reference and the index, not on the filter's
 * content.
 */
using System;
using System.Collections.Generic;
using RalsaLin.Office.IO;
using RalsaLin.Office.Pdf.Objects;
using System.IO;
using System.Diagnostics;
using System.Reflection;

namespace RalsaLin.Office.Pdf.Filters { 
	/// <summary>
	/// Represents a single PDF filter.
	/// </summary>
	[DebuggerDisplay("{ToString(),nq}", Type = "{FilterType,nq}")]
	internal abstract class PdfFilter {
		/// <summary>
		/// Gets the <see cref="PdfFilterType"/> of this PDF filter.
		/// </summary>
		/// <value>The <see cref="PdfFilterType"/> of this PDF filter.</value>
		[Obfuscation]
		public abstract PdfFilterType FilterType { get; }
		/// <summary>
		/// Subclasses report which data modes Open supports.
		/// </summary>
		internal abstract bool CanOpen(PdfStreamDataMode mode);
		internal abstract Stream Open(PdfStreamDataMode mode, Stream baseStream, PdfStream parentStream);

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		private readonly PdfFilterCollection parent;
		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		private readonly int index;
		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		private readonly PdfName name;

		/// <summary>
		/// Reverse lookup for GetPdfFilterType; a type missing from this table gives
		/// PdfFilterType.Unknown.
		/// </summary>
		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		private static readonly IDictionary<Type, PdfFilterType> filterTypes = new Dictionary<Type, PdfFilterType> {
				   { typeof(PdfASCIIHexDecodeFilter), PdfFilterType.ASCIIHexDecode }, { typeof(PdfASCII85DecodeFilter), PdfFilterType.ASCII85Decode },
				   { typeof(PdfLZWDecodeFilter), PdfFilterType.LZWDecode }, { typeof(PdfFlateDecodeFilter), PdfFilterType.FlateDecode },
				   { typeof(PdfRunLengthDecodeFilter), PdfFilterType.RunLengthDecode }, { typeof(PdfCCITTFaxDecodeFilter), PdfFilterType.CCITTFaxDecode },
				   { typeof(PdfJBIG2DecodeFilter), PdfFilterType.JBIG2Decode }, { typeof(PdfDCTDecodeFilter), PdfFilterType.DCTDecode },
				   { typeof(PdfJPXDecodeFilter), PdfFilterType.JPXDecode }, { typeof(PdfCryptFilter), PdfFilterType.Crypt }
			};

		/// <summary>
		/// Gets the <see cref="PdfFilterType"/> of the specified filter.
		/// </summary>
		/// <param name="filterType">The PDF filter type.</param>
		/// <returns>The <see cref="PdfFilterType"/>.</returns>
		internal static PdfFilterType GetPdfFilterType(Type filterType) { return (!filterTypes.TryGetValue(filterType, out PdfFilterType type)) ? PdfFilterType.Unknown : type; }
		/// <summary>
		/// Any value without its own case, Unknown included, gives a PdfUnknownFilter, so callers
		/// always get a filter object.
		/// </summary>
		internal static PdfFilter Create(PdfFilterType filterType, PdfFilterCollection parent, int index) {
			switch (filterType) {
				case PdfFilterType.ASCIIHexDecode: return new PdfASCIIHexDecodeFilter(parent, index);
				case PdfFilterType.ASCII85Decode: return new PdfASCII85DecodeFilter(parent, index);
				case PdfFilterType.LZWDecode: return new PdfLZWDecodeFilter(parent, index);
				case PdfFilterType.FlateDecode: return new PdfFlateDecodeFilter(parent, index);
				case PdfFilterType.RunLengthDecode: return new PdfRunLengthDecodeFilter(parent, index);
				case PdfFilterType.CCITTFaxDecode: return new PdfCCITTFaxDecodeFilter(parent, index);
				case PdfFilterType.JBIG2Decode: return new PdfJBIG2DecodeFilter(parent, index);
				case PdfFilterType.DCTDecode: return new PdfDCTDecodeFilter(parent, index);
				case PdfFilterType.JPXDecode: return new PdfJPXDecodeFilter(parent, index);
				case PdfFilterType.Crypt: return new PdfCryptFilter(parent, index);
				default: return new PdfUnknownFilter(parent, index);
			}
		}

		/// <summary>
		/// The name read here is the reference that Verify compares against later; parent is
		/// dereferenced at once, so it must not be null.
		/// </summary>
		private protected PdfFilter(PdfFilterCollection parent, int index) {
			this.parent = parent;
			this.index = index;
			this.name = this.parent.GetFilterName(this.index);
		}

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		internal PdfFilterCollection Parent { get { Verify(); return parent; } }

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		internal int Index { get { Verify(); return index; } }

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		internal PdfName Name { get { Verify(); return name; } }

		/// <summary>
		/// Each access fetches the dictionary from the collection again rather than caching it, and
		/// the result may be null.
		/// </summary>
		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		internal PdfDictionary DecodeParms { get { Verify(); return parent.GetDecodeParmsDictionary(index); } }
		/// <summary>
		/// Goes through the collection's editable accessor, separate from the read-only DecodeParms
		/// path, so that setters can change entries.
		/// </summary>
		private protected PdfDictionary GetEditableDecodeParms() { Verify(); return parent.GetEditableDecodeParmsDictionary(index); }

		/// <summary>
		/// True when there are no decode parameters or the dictionary is empty; subclasses may
		/// override this with their own rule.
		/// </summary>
		internal virtual bool OptimizeDecodeParms() {
			PdfDictionary decodeParms = DecodeParms;
			return (decodeParms == null) || (decodeParms.Count == 0);
		}

		/// <summary>
		/// The message says "Decoding" for Read and "Encoding" for every other mode, and uses the
		/// cached name without calling Verify.
		/// </summary>
		private protected Exception CreateOpenNotSupportedException(PdfStreamDataMode mode) {
			return new NotSupportedException(Messages.PdfFilterOpenNotSupported((mode == PdfStreamDataMode.Read) ? "Decoding" : "Encoding", name));
		}

		/// <summary>
		/// Gets an editable <paramref name="editableDecodeParms"/> dictionary.
		/// </summary>
		/// <param name="editableDecodeParms">The editable decode parms dictionary.</param>
		/// <returns>An editable <see cref="PdfDictionary"/> decode parms dictionary.</returns>
		/// <remarks>This method modifies <paramref name="editableDecodeParms"/> to be not <c>null</c> if necessary.</remarks>
		private protected PdfDictionary GetEditableDecodeParms(ref PdfDictionary editableDecodeParms) { return editableDecodeParms ?? (editableDecodeParms = GetEditableDecodeParms()); }

		/// <summary>
		/// For example, a filter built for index 1 while that slot held FlateDecode throws from
		/// every verified accessor once slot 1 holds another name.
		/// </summary>
		private protected void Verify() { if (!name.Equals(parent.GetFilterName(index))) { throw new InvalidOperationException(Messages.PdfFilterIsInvalid(index, FilterType)); } }
		/// <summary>
		/// Filters at the same index of the same collection are equal, whatever their subclass.
		/// </summary>
		public sealed override bool Equals(object obj) { return (obj is PdfFilter other) && Equals(other); }
		private bool Equals(PdfFilter other) { return (other != null) && ((object)parent == (object)other.parent) && (index == other.index); }
		/// <summary>
		/// Index is a valid hash because equal filters always share the same index.
		/// </summary>
		public sealed override int GetHashCode() { return index; }

		/// <summary>
		/// Returns a string that represents the current object.
		/// </summary>
		/// <returns>
		/// A string that represents the current object.
		/// </returns>
		public sealed override string ToString() {
			// An unknown filter shows its raw PDF name, while a known one shows its enum name.
			PdfFilterType type = FilterType;
			return (type == PdfFilterType.Unknown) ? name.ToString() : type.ToString();
		}

		/// <summary>
		/// Gives streams that pass data through unchanged in the requested direction; any other
		/// mode gives null.
		/// </summary>
		private protected static Stream CreateIdentityStream(PdfStreamDataMode mode, Stream baseStream) {
			switch (mode) {
				case PdfStreamDataMode.Read: return new IdentityReadOnlyStream(baseStream, false);
				case PdfStreamDataMode.Write: return new IdentityWriteOnlyStream(baseStream, false);
				default: return null;
			}
		}


		private protected interface IDecoder {
			void Decode(Stream inputStream, Stream outputStream);
		}

		private protected interface IEncoder {
			void Encode(Stream inputStream, Stream outputStream);
		}

		/// <summary>
		/// Buffers all decoded output in memory, so memory use grows with the decoded size.
		/// </summary>
		private protected sealed class ReadOnlyStream:ReadOnlyTransformStream {
			private MemoryStream bufferStream;
			private readonly IDecoder decoder;

			public ReadOnlyStream(Stream baseStream, IDecoder decoder):base(baseStream, false) { this.decoder = decoder; }

			/// <summary>
			/// The first call runs the decoder over the whole base stream and rewinds the buffer;
			/// later calls only read from the buffer and return 0 once it is used up.
			/// </summary>
			public override int Read(byte[] buffer, int offset, int count) {
				if (bufferStream == null) {
					decoder.Decode(BaseStream, bufferStream = new MemoryStream());
					bufferStream.Position = 0;
				}
				return bufferStream.Read(buffer, offset, count);
			}
		}

		/// <summary>
		/// Written bytes only collect in memory, and encoding waits until the stream is disposed.
		/// </summary>
		private protected sealed class WriteOnlyStream:WriteOnlyTransformStream {
			private readonly IEncoder encoder;
			private MemoryStream bufferStream = new MemoryStream();
			public WriteOnlyStream(Stream baseStream, IEncoder encoder):base(baseStream, false) { this.encoder = encoder; }
			public override void Write(byte[] buffer, int offset, int count) { this.bufferStream.Write(buffer, offset, count); }

			/// <summary>
			/// Encoding runs before base.Dispose so that BaseStream is still open. Clearing
			/// bufferStream stops a second Dispose from encoding again.
			/// </summary>
			protected override void Dispose(bool disposing) {
				if (disposing && bufferStream != null) {
					this.bufferStream.Position = 0;
					this.encoder.Encode(this.bufferStream, this.BaseStream);
					this.bufferStream.Dispose();
					this.bufferStream = null;
				}

				base.Dispose(disposing);
			}
		}
	}
}
