/*
 * Writes a file that will carry a signature, treating one dictionary, recognized by reference,
 * specially. When that dictionary is written, its Contents hex string goes out at full width with
 * its offset noted, and its ByteRange value becomes blank space whose offset is also noted.
 * Afterwards, WriteByteRange fills that space and returns the bytes around Contents for signing.
 * WriteContents then overwrites the hex string in place, so the three steps must run in this
 * order.
 */
using System;
using System.Diagnostics;
using System.Diagnostics.CodeAnalysis;
using System.IO;
using RalsaLin.Binary;

namespace RalsaLin.Pdf.Objects.IO.Serialization {
	internal sealed class PdfSignedFileWriter : PdfFileWriter {
		[DebuggerBrowsable( DebuggerBrowsableState.Never )]
		private const Int32 byteRangeEntryLength = 63;

		[DebuggerBrowsable( DebuggerBrowsableState.Never )]
		private readonly PdfDictionary signatureDictionary;

		[DebuggerBrowsable( DebuggerBrowsableState.Never )]
		private readonly PdfName contentsKey;

		[DebuggerBrowsable( DebuggerBrowsableState.Never )]
		private readonly PdfName byteRangeKey;

		[DebuggerBrowsable( DebuggerBrowsableState.Never )]
		private Int64 byteRangeEntryPosition = -1;

		[DebuggerBrowsable( DebuggerBrowsableState.Never )]
		private Int64 contentsEntryPosition = -1;

		internal PdfSignedFileWriter( PdfDictionary signatureDictionary, PdfName contentsKey, PdfName byteRangeKey, Stream stream, PdfFileWriterSettings settings ) : base( stream, settings ) {
			this.signatureDictionary = signatureDictionary;
			this.contentsKey = contentsKey;
			this.byteRangeKey = byteRangeKey;
		}

		[SuppressMessage( "ReSharper", "ReturnTypeCanBeEnumerable.Global" )]
		public Stream WriteByteRange( Int64 headerPosition ) {
			Int64 range1Length = this.contentsEntryPosition - headerPosition;
			Int64 range2Position = range1Length + ( (PdfString)this.signatureDictionary[ this.contentsKey ] ).Length * 2 + 2; // Hexadecimal string, hence '* 2'; angular brackets '+ 2'.
			Int64 range2Length = this.BaseStream.Length - headerPosition - range2Position;

			var value = (PdfArray)this.signatureDictionary[ this.byteRangeKey ];
			using ( value.SetTemporaryTransparent() ) {
				value.Add( PdfInteger.Zero );
				value.Add( PdfInteger.Create( range1Length ) );
				value.Add( PdfInteger.Create( range2Position ) );
				value.Add( PdfInteger.Create( range2Length ) );
			}

			using ( this.SetPosition( this.byteRangeEntryPosition ) ) {
				this.WriteArray( value );
			}

			using ( this.SetPosition( headerPosition ) ) {
				return GetFileStreamWithoutContents( this.BaseStream, range1Length, range2Position + headerPosition, range2Length );
			}
		}

		/// <summary>
		/// Reads the first range from the current position, which the caller sets to the header. It
		/// then seeks to range2Position, an absolute offset, to read the second range. The result
		/// is a read-only MemoryStream whose buffer is exposed.
		/// </summary>
		internal static Stream GetFileStreamWithoutContents( Stream fileStream, Int64 range1Length, Int64 range2Position, Int64 range2Length ) {
			var signedContent = new Byte[ range1Length + range2Length ];

			fileStream.Read( signedContent, 0, (Int32)range1Length );
			fileStream.Position = range2Position;
			fileStream.Read( signedContent, (Int32)range1Length, (Int32)range2Length );

			return new MemoryStream( signedContent, 0, signedContent.Length, false, true );
		}

		public void WriteContents( Byte[] signatureBytes ) {
			var value = (PdfString)this.signatureDictionary[ this.contentsKey ];
			// The signature must fit inside the placeholder string. A shorter signature leaves the
			// remaining placeholder bytes untouched, so the hex width, and with it the byte
			// ranges, stay the same.
			if ( signatureBytes.Length > value.Length ) {
				throw new InvalidOperationException( Messages.EstimatedSignatureContentsTooSmall( value.Length, signatureBytes.Length ) );
			}

			ByteArraySegment containerValue = value.Value;
			Buffer.BlockCopy( signatureBytes, 0, containerValue.Array, containerValue.Offset, signatureBytes.Length );

			using ( this.SetPosition( this.contentsEntryPosition ) ) {
				this.WriteHexadecimalString( containerValue, false, true );
			}
		}

		public void WriteContents( Byte[] signatureBytes, Int64 contentsEntryPosition ) {
			this.contentsEntryPosition = contentsEntryPosition;
			this.WriteContents( signatureBytes );
		}

		protected override void WriteDictionary( PdfDictionary value ) {
			if ( !ReferenceEquals( value, this.signatureDictionary ) ) {
				base.WriteDictionary( value );
				return;
			}

			this.WriteSignatureDictionary();
		}

		private void WriteSignatureDictionary() {
			this.OnContainerObjectWriting( this.signatureDictionary );
			this.WriteByte( PdfCharInfo.LeftAngularBracket ); // Dictionary (begin).
			this.WriteByte( PdfCharInfo.LeftAngularBracket );
			foreach ( PdfDictionaryEntry entry in this.signatureDictionary ) {
				if ( entry.Key.Equals( this.contentsKey ) ) {
					this.WriteName( entry.Key );
					this.contentsEntryPosition = this.Position;
					this.WriteHexadecimalString( ( (PdfString)entry.Value ).Value, false, true );
				} else if ( entry.Key.Equals( this.byteRangeKey ) ) {
					this.WriteName( entry.Key );
					this.byteRangeEntryPosition = this.Position;
					this.WriteSpaces( byteRangeEntryLength );
				} else {
					this.WriteDictionaryEntry( entry );
				}
			}

			this.WriteByte( PdfCharInfo.RightAngularBracket );
			this.WriteByte( PdfCharInfo.RightAngularBracket ); // Dictionary (end).
		}
	}
}
