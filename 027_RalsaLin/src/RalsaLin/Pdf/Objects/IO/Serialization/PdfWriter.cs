/*
 * Serializes PDF objects into bytes on an IByteStreamWriter. WriteObject dispatches on object type
 * to writers for null, booleans, numbers, names, strings, arrays and dictionaries, and arrays and
 * dictionaries recurse back into it. Derived classes supply streams and indirect references and
 * may override dictionary writing, string encryption and the container hook. Tokens are kept apart
 * by checking the previous byte: a space goes in only after a regular character, and a line end
 * only where the last byte is not already one. The settings decide line endings, number precision,
 * hex case and escaping.
 */
using System;
using System.Diagnostics;
using System.Diagnostics.CodeAnalysis;
using System.Globalization;
using System.IO;
using RalsaLin.Binary;
using RalsaLin.IO;
using RalsaLin.Pdf.Text;

namespace RalsaLin.Pdf.Objects.IO.Serialization {
	internal abstract class PdfWriter : IDisposable {
		[DebuggerBrowsable( DebuggerBrowsableState.Never )]
		private readonly PdfWriterSettings settings;

		/// <summary>
		/// Becomes null on disposal, which is exactly what IsDisposed tests.
		/// </summary>
		[DebuggerBrowsable( DebuggerBrowsableState.Never )]
		private IByteStreamWriter streamWriter;

		private protected PdfWriter( IByteStreamWriter streamWriter, PdfWriterSettings settings ) {
			this.streamWriter = streamWriter;
			this.settings = settings;
		}

		public PdfWriterSettings Settings => this.settings;

		protected Stream BaseStream => this.streamWriter.Stream;

		protected Boolean IsDisposed => this.streamWriter == null;

		/// <summary>
		/// Called before every array and dictionary is written, including the signature dictionary
		/// of the signed writer. The base version resets the container's version.
		/// </summary>
		protected virtual void OnContainerObjectWriting( PdfBasicContainer obj ) {
			obj.ResetVersion();
		}

		internal Int64 Position => this.streamWriter.Position;

		protected Int32 LineNumber => this.streamWriter.LineNumber;

		protected Int32 LinePosition => this.streamWriter.LinePosition;

		protected void SetWriter( IByteStreamWriter value ) {
			this.streamWriter?.Dispose();
			this.streamWriter = value;
		}

		protected void SetWriterPosition( Int64 value ) {
			this.streamWriter.Position = value;
		}

		private Byte PeekPrevious() => this.streamWriter.PeekPrevious();

		protected void WriteByte( Byte value ) {
			this.streamWriter.Write( value );
		}

		protected void WriteSpace() => this.WriteByte( PdfCharInfo.Space );

		protected void WriteSpaces( Int32 count ) {
			for ( Int32 index = 0; index < count; ++index ) {
				this.WriteSpace();
			}
		}

		/// <summary>
		/// endOfLine must hold one or two bytes; only the first two are ever written.
		/// </summary>
		protected void WriteEndOfLine() {
			Byte[] endOfLine = this.settings.endOfLine;
			this.WriteByte( endOfLine[ 0 ] );
			if ( endOfLine.Length > 1 ) {
				this.WriteByte( endOfLine[ 1 ] );
			}
		}

		/// <summary>
		/// With a one-byte line ending, LF is written whatever byte is configured, so a lone CR
		/// setting still yields LF. A two-byte ending is written unchanged, and any other length
		/// writes nothing.
		/// </summary>
		protected void WriteEndOfLineNoCr() {
			Byte[] endOfLine = this.settings.endOfLine;
			switch ( endOfLine.Length ) {
				case 1:
					this.WriteByte( PdfCharInfo.Lf[ 0 ] );
					break;
				case 2:
					this.WriteByte( endOfLine[ 0 ] );
					this.WriteByte( endOfLine[ 1 ] );
					break;
			}
		}

		/// <summary>
		/// Emits two bytes for either configured length: a one-byte ending is preceded by a space,
		/// so the break is as wide as a two-byte one.
		/// </summary>
		protected void WriteEndOfLine2() {
			Byte[] endOfLine = this.settings.endOfLine;
			switch ( endOfLine.Length ) {
				case 1:
					this.WriteByte( PdfCharInfo.Space ); // Offset line by a single whitespace is sufficient.
					this.WriteByte( endOfLine[ 0 ] );
					break;
				case 2:
					this.WriteByte( endOfLine[ 0 ] );
					this.WriteByte( endOfLine[ 1 ] );
					break;
			}
		}

		protected void WriteComment( String value ) => this.WriteComment( value, PdfEncoding.Byte, false );

		/// <summary>
		/// Null or empty text writes nothing. Otherwise each encoded byte is copied after a %
		/// marker. A line break in the text either becomes a \n or \r escape when entitize is set,
		/// or ends the line and opens a new % comment, so every output line stays a comment.
		/// Example without entitize: a, CR, LF, b gives %a, a line end, %b and a line end.
		/// </summary>
		protected void WriteComment( String value, IPdfEncoding encoding, Boolean entitize = false ) {
			if ( !String.IsNullOrEmpty( value ) ) {
				this.WriteByte( PdfCharInfo.Percent ); // Comment marker.

				Byte[] bytes = encoding.GetBytes( value );
				for ( Int32 index = 0; index < bytes.Length; ++index ) {
					Byte b = bytes[ index ];
					switch ( b ) {
						case 10: // Line feed.
							if ( entitize ) {
								this.WriteByte( PdfCharInfo.Backslash );
								this.WriteByte( PdfCharInfo.LowercaseLetterN );
							} else {
								this.WriteEndOfLine();
								this.WriteByte( PdfCharInfo.Percent ); // Comment marker.
							}

							break;
						case 13: // Carriage return.
							if ( entitize ) {
								this.WriteByte( PdfCharInfo.Backslash );
								this.WriteByte( PdfCharInfo.LowercaseLetterR );
							} else {
								this.WriteEndOfLine();
								this.WriteByte( PdfCharInfo.Percent ); // Comment marker.
							}

							// Without entitize, an LF directly after a CR is skipped, so the pair
							// yields one line break instead of two.
							Int32 nextIndex = index + 1;
							if ( nextIndex < bytes.Length && bytes[ nextIndex ] == PdfCharInfo.Lf[ 0 ] ) {
								if ( entitize ) {
									this.WriteByte( PdfCharInfo.Backslash );
									this.WriteByte( PdfCharInfo.LowercaseLetterN );
								} else {
									index = nextIndex;
								}
							}

							break;
						default:
							this.WriteByte( b );
							break;
					}
				}

				// A comment runs to the end of its line, so a line end is needed before anything
				// else is written. It is left out when the last byte was already CR or LF.
				this.WriteEndOfLineIfNeeded();
			}
		}

		/// <summary>
		/// A space is needed only after a regular character, so that 12 followed by true cannot
		/// merge into one token. After a delimiter such as ] or after whitespace, nothing is added.
		/// </summary>
		protected void WriteSpaceIfNeeded() {
			if ( PdfCharInfo.IsRegular( this.PeekPrevious() ) ) {
				this.WriteSpace();
			}
		}

		internal void WriteEndOfLineIfNeeded() {
			switch ( this.PeekPrevious() ) {
				case 10: // Line feed.
				case 13: // Carriage return.
					break;
				default:
					this.WriteEndOfLine();
					break;
			}
		}

		protected void WriteKeyword( String keyword ) {
			this.WriteSpaceIfNeeded();
			this.WriteKeywordContent( keyword );
		}

		/// <summary>
		/// Like WriteKeyword, but starts the keyword on a fresh line unless the previous byte
		/// already ended one.
		/// </summary>
		protected void WriteNewLineKeyword( String keyword ) {
			this.WriteEndOfLineIfNeeded();
			this.WriteKeywordContent( keyword );
		}

		/// <summary>
		/// Each char is narrowed to its low byte, so keywords are expected to be ASCII.
		/// </summary>
		private void WriteKeywordContent( String keyword ) {
			for ( Int32 index = 0; index < keyword.Length; ++index ) {
				Char ch = keyword[ index ];
				this.WriteByte( (Byte)ch );
			}
		}

		private void WriteNull() => this.WriteKeyword( "null" );

		private void WriteBoolean( PdfBoolean value ) => this.WriteKeyword( value.Value ? "true" : "false" );

		protected void WriteNumber( PdfNumber value ) {
			if ( value.IsInteger ) {
				this.WriteInteger( (PdfInteger)value );
			} else {
				this.WriteNumber( value.Value );
			}
		}

		/// <summary>
		/// Rounds to numberMaxFractionalDigits, with midpoints going away from zero, then picks the
		/// shortest form. A whole value that fits goes out as Int32, then as Int64, and anything
		/// else as a decimal. Example with 5 digits: 2.0000001 rounds to 2 and is written as 2,
		/// while 0.123456 becomes 0.12346 and goes to WriteDouble.
		/// </summary>
		protected void WriteNumber( Double value ) {
			Double rounded = Math.Round( value, this.settings.numberMaxFractionalDigits, MidpointRounding.AwayFromZero );

			var integerValue = (Int32)rounded;
			if ( rounded == integerValue ) {
				this.WriteInt32( integerValue );
				return;
			}

			var longIntegerValue = (Int64)rounded;
			if ( rounded == longIntegerValue ) {
				this.WriteInt64( longIntegerValue );
				return;
			}

			this.WriteDouble( rounded );
		}

		protected void WriteInteger( PdfInteger value ) {
			if ( value.IsLong ) {
				this.WriteInt64( value.LongValue );
			} else {
				this.WriteInt32( value.Value );
			}
		}

		internal void WriteInt32( Int32 value ) => this.WriteInt32( value, null );

		protected void WriteInt32( Int32 value, String format ) => this.WriteKeyword( value.ToString( format, NumberFormatInfo.InvariantInfo ) );

		internal void WriteInt64( Int64 value ) => this.WriteInt64( value, null );

		protected void WriteInt64( Int64 value, String format ) => this.WriteKeyword( value.ToString( format, NumberFormatInfo.InvariantInfo ) );

		/// <summary>
		/// numberFormat requires no digit before or after the point, so 0.25 is written as .25 and
		/// trailing zeros vanish.
		/// </summary>
		private void WriteDouble( Double value ) {
			var stringValue = value.ToString( this.settings.numberFormat, NumberFormatInfo.InvariantInfo );
			this.WriteKeyword( stringValue );

			// Prevent the number from being read back as an integer.
			if ( stringValue.Length >= 19 && stringValue.LastIndexOf( '.' ) < 0 && ( value > Int64.MaxValue || value < Int64.MinValue ) ) {
				// Whole values beyond the Int64 range come out of the format as a run of digits
				// with no point, so .0 is appended directly without a space. Example: 1e20 prints
				// as 21 digits, followed by .0.
				this.WriteKeywordContent( ".0" );
			}
		}

		[SuppressMessage( "ReSharper", "SwitchStatementMissingSomeEnumCasesNoDefault" )]
		protected void WriteName( PdfName value ) {
			this.WriteByte( PdfCharInfo.Solidus ); // Name object marker.

			ByteArraySegment bytes = value.Value;
			for ( Int32 index = bytes.Offset; index < bytes.NextOffset; ++index ) {
				Byte b = bytes.Array[ index ];
				switch ( b ) {
					case PdfCharInfo.Null:
					case PdfCharInfo.HorizontalTab:
					case 10: // Line feed.
					case PdfCharInfo.FormFeed:
					case 13: // Carriage return.
					case PdfCharInfo.Space:
					case PdfCharInfo.NumberSign:
					case PdfCharInfo.Percent:
					case PdfCharInfo.LeftParenthesis:
					case PdfCharInfo.RightParenthesis:
					case PdfCharInfo.Solidus:
					case PdfCharInfo.LeftAngularBracket:
					case PdfCharInfo.RightAngularBracket:
					case PdfCharInfo.LeftSquareBracket:
					case PdfCharInfo.RightSquareBracket:
					case PdfCharInfo.LeftCurlyBracket:
					case PdfCharInfo.RightCurlyBracket:
						this.WriteNameEscapeCharacter( b );
						break;
					default:
						if ( b >= PdfCharInfo.ExclamationMark && b <= PdfCharInfo.Tilde ) {
							this.WriteByte( b );
						} else if ( this.settings.EscapeNonPrintableCharactersInNames ) {
							this.WriteNameEscapeCharacter( b );
						} else {
							this.WriteByte( b );
						}

						break;
				}
			}
		}

		/// <summary>
		/// The high nibble comes first, then the low one, so / (0x2F) becomes #2F or #2f depending
		/// on UppercaseHexadecimalDigits.
		/// </summary>
		private void WriteNameEscapeCharacter( Byte ch ) {
			this.WriteByte( PdfCharInfo.NumberSign );
			this.WriteByte( PdfCharInfo.ToSingleHex( ch >> 4, this.settings.UppercaseHexadecimalDigits ) );
			this.WriteByte( PdfCharInfo.ToSingleHex( ch & 15, this.settings.UppercaseHexadecimalDigits ) );
		}

		/// <summary>
		/// Encryption runs before escaping, so the escapes apply to the bytes actually stored.
		/// Forms other than Literal and Hexadecimal write nothing.
		/// </summary>
		protected void WriteString( PdfString value ) {
			var bytes = value.Value;
			bytes = this.EncryptString( bytes );
#pragma warning disable IDE0010 // The switch statement is not complete on purpose, so as to not provide case 'default'.
			switch ( value.Form ) {
				case PdfStringForm.Literal:
					this.WriteLiteralString( bytes );
					break;
				case PdfStringForm.Hexadecimal:
					this.WriteHexadecimalString( bytes, this.settings.UppercaseHexadecimalDigits );
					break;
			}
#pragma warning restore IDE0010 // The switch statement is not complete on purpose, so as to not provide case 'default'.
		}

		/// <summary>
		/// Returns the bytes unchanged; a derived class can encrypt here.
		/// </summary>
		protected virtual ByteArraySegment EncryptString( ByteArraySegment value ) => value;

		[SuppressMessage( "ReSharper", "SwitchStatementMissingSomeEnumCasesNoDefault" )]
		private void WriteLiteralString( ByteArraySegment value ) {
			this.WriteByte( PdfCharInfo.LeftParenthesis ); // String marker.
			for ( Int32 index = value.Offset; index < value.NextOffset; ++index ) {
				Byte b = value.Array[ index ];
				switch ( b ) {
					case PdfCharInfo.LeftParenthesis:
						if ( HasBalancedRightParenthesis( value, index ) ) {
							this.WriteByte( b );
						} else {
							this.WriteByte( PdfCharInfo.Backslash ); // String character escape.
							this.WriteByte( b );
						}

						break;
					case PdfCharInfo.RightParenthesis:
						if ( HasBalancedLeftParenthesis( value, index ) ) {
							this.WriteByte( b );
						} else {
							this.WriteByte( PdfCharInfo.Backslash ); // String character escape.
							this.WriteByte( b );
						}

						break;
					case PdfCharInfo.Backslash: // Prevent the String character escape: \).
						this.WriteByte( PdfCharInfo.Backslash ); // String character escape.
						this.WriteByte( b );
						break;
					case 13: // Carriage return.
						this.WriteByte( PdfCharInfo.Backslash ); // String character escape.
						this.WriteByte( PdfCharInfo.LowercaseLetterR );
						break;
					default:
						if ( b >= PdfCharInfo.Space && b <= PdfCharInfo.Tilde ) {
							this.WriteByte( b );
						} else if ( this.settings.EscapeNonPrintableCharactersInStrings ) {
							this.WriteByte( PdfCharInfo.Backslash ); // String character escape.
							switch ( b ) {
								// Only these in the range 1..31 (the carriage return has already been processed above):
								case 10: // Line feed.
									this.WriteByte( PdfCharInfo.LowercaseLetterN );
									break;
								case PdfCharInfo.HorizontalTab:
									this.WriteByte( PdfCharInfo.LowercaseLetterT );
									break;
								case PdfCharInfo.Backspace:
									this.WriteByte( PdfCharInfo.LowercaseLetterB );
									break;
								case PdfCharInfo.FormFeed:
									this.WriteByte( PdfCharInfo.LowercaseLetterF );
									break;
								default:
									// See: PDF 32000-1:2008 chapter 7.8.2 String objects
									// The octal-digit range is 0..7, hence the distinct bits.
									// Ensure that octal digits are long enough to not be confused with following octal-digits, e.g., '\1' followed by '23' would be read as '\123'.
									// Therefore, '\1' followed by '23' is written as '\00123' (fixed to 3 octal-digits).
									Int32 bits0 = b & 7; // To octal-digits.
									// Octal digits are emitted from the high group down. Leading
									// zero groups are dropped unless the next source byte is an
									// octal digit, which forces three digits. Examples: byte 7
									// gives \7; byte 27 gives \33, or \033 before a digit; byte
									// 200 always gives \310.
									if ( b > 0 ) {
										b = (Byte)( b >> 3 );
										Int32 bits1 = b & 7;
										if ( b > 0 ) {
											b = (Byte)( b >> 3 );
											Int32 bits2 = b & 7;
											if ( b > 0 ) {
												this.WriteByte( (Byte)( bits2 + PdfCharInfo.Digit0 ) );
												this.WriteByte( (Byte)( bits1 + PdfCharInfo.Digit0 ) );
												this.WriteByte( (Byte)( bits0 + PdfCharInfo.Digit0 ) );
											} else { // '\0bc'.
												if ( IsNextOctalDigit( value, index + 1 ) ) {
													this.WriteByte( PdfCharInfo.Digit0 );
												}

												this.WriteByte( (Byte)( bits1 + PdfCharInfo.Digit0 ) );
												this.WriteByte( (Byte)( bits0 + PdfCharInfo.Digit0 ) );
											}
										} else { // '\00c'.
											if ( IsNextOctalDigit( value, index + 1 ) ) {
												this.WriteByte( PdfCharInfo.Digit0 );
												this.WriteByte( PdfCharInfo.Digit0 );
											}

											this.WriteByte( (Byte)( bits0 + PdfCharInfo.Digit0 ) );
										}
									} else { // '\000'.
										if ( IsNextOctalDigit( value, index + 1 ) ) {
											this.WriteByte( PdfCharInfo.Digit0 );
											this.WriteByte( PdfCharInfo.Digit0 );
										}

										this.WriteByte( PdfCharInfo.Digit0 );
									}

									break;
							}
						} else {
							this.WriteByte( b );
						}

						break;
				}
			}

			this.WriteByte( PdfCharInfo.RightParenthesis ); // String marker.
		}

		/// <summary>
		/// Counts nesting depth forward from the ( at index and returns true once it falls back to
		/// zero. Example: in ((x), the first ( never closes and is escaped, while the second closes
		/// at ) and stays raw, giving \((x).
		/// </summary>
		private static Boolean HasBalancedRightParenthesis( ByteArraySegment value, Int32 index ) {
			Int32 balance = 0;
			for ( Int32 newIndex = index; newIndex < value.NextOffset; ++newIndex ) {
				switch ( value.Array[ newIndex ] ) {
					case PdfCharInfo.LeftParenthesis:
						++balance;
						break;
					case PdfCharInfo.RightParenthesis:
						if ( --balance == 0 ) {
							return true;
						}

						break;
				}
			}

			return false;
		}

		/// <summary>
		/// Mirror image: counts depth backward from the ) at index and returns true when a matching
		/// ( brings it to zero.
		/// </summary>
		private static Boolean HasBalancedLeftParenthesis( ByteArraySegment value, Int32 index ) {
			Int32 balance = 0;
			for ( Int32 newIndex = index; newIndex >= value.Offset; --newIndex ) {
				Byte b = value.Array[ newIndex ];
				switch ( b ) {
					case PdfCharInfo.LeftParenthesis:
						if ( --balance == 0 ) {
							return true;
						}

						break;
					case PdfCharInfo.RightParenthesis:
						++balance;
						break;
				}
			}

			return false;
		}

		/// <summary>
		/// Past the end of the segment there is no next digit, so a trailing escape keeps its short
		/// form.
		/// </summary>
		private static Boolean IsNextOctalDigit( ByteArraySegment value, Int32 index ) {
			if ( index < value.NextOffset ) {
				Byte b = value.Array[ index ];
				return b >= PdfCharInfo.Digit0 && b <= PdfCharInfo.Digit7;
			}

			return false;
		}

		/// <summary>
		/// Every byte becomes two hex digits, except that the last byte's low digit is dropped when
		/// it is zero. The settings or writeLastHexadecimalStringZero can keep that digit. Example:
		/// bytes 4A 30 give &lt;4A3&gt;, or &lt;4A30&gt; with the flag. An empty segment gives
		/// &lt;&gt;, because index then never equals NextOffset - 1.
		/// </summary>
		internal void WriteHexadecimalString( ByteArraySegment value, Boolean uppercaseHexadecimalDigits, Boolean writeLastHexadecimalStringZero = false ) {
			this.WriteByte( PdfCharInfo.LeftAngularBracket ); // String object marker.

			Int32 index;
			Int32 length = value.NextOffset - 1;
			for ( index = value.Offset; index < length; ++index ) {
				Byte b = value.Array[ index ];
				this.WriteByte( PdfCharInfo.ToSingleHex( b >> 4, uppercaseHexadecimalDigits ) );
				this.WriteByte( PdfCharInfo.ToSingleHex( b & 15, uppercaseHexadecimalDigits ) );
			}

			if ( index == value.NextOffset - 1 ) {
				Byte b = value.Array[ index ];
				this.WriteByte( PdfCharInfo.ToSingleHex( b >> 4, uppercaseHexadecimalDigits ) );
				Int32 bits = b & 15;
				if ( bits == 0 ) { // A trailing zero digit may be omitted, unless requested.
					if ( this.settings.writeLastHexadecimalStringZero | writeLastHexadecimalStringZero ) {
						this.WriteByte( PdfCharInfo.ToSingleHex( bits, uppercaseHexadecimalDigits ) );
					}
				} else {
					this.WriteByte( PdfCharInfo.ToSingleHex( bits, uppercaseHexadecimalDigits ) );
				}
			}

			this.WriteByte( PdfCharInfo.RightAngularBracket ); // String object marker.
		}

		/// <summary>
		/// Elements are written back to back with no added separator. WriteKeyword's space check,
		/// plus the delimiters that open names, strings and containers, keep them apart.
		/// </summary>
		protected void WriteArray( PdfArray value ) {
			this.OnContainerObjectWriting( value );
			this.WriteByte( PdfCharInfo.LeftSquareBracket ); // Array (begin).
			for ( Int32 index = 0; index < value.Count; ++index ) {
				this.WriteObject( value[ index ] );
			}

			this.WriteByte( PdfCharInfo.RightSquareBracket ); // Array (end).
		}

		/// <summary>
		/// Virtual so that a derived writer can take over particular dictionaries.
		/// </summary>
		protected virtual void WriteDictionary( PdfDictionary value ) {
			this.OnContainerObjectWriting( value );
			this.WriteByte( PdfCharInfo.LeftAngularBracket ); // Dictionary (begin).
			this.WriteByte( PdfCharInfo.LeftAngularBracket );
			foreach ( PdfDictionaryEntry entry in value ) {
				this.WriteDictionaryEntry( entry );
			}

			this.WriteByte( PdfCharInfo.RightAngularBracket ); // Dictionary (end).
			this.WriteByte( PdfCharInfo.RightAngularBracket );
		}

		protected void WriteDictionaryEntry( PdfDictionaryEntry value ) {
			this.WriteName( value.Key );
			this.WriteObject( value.Value );
		}

		/// <summary>
		/// Indirect objects are written as a reference by id, not inline; types not listed write
		/// nothing.
		/// </summary>
		protected void WriteObject( PdfBasicObject obj ) {
#pragma warning disable IDE0010 // The switch statement is not complete on purpose, so as to not provide case 'default'.
			switch ( obj.ObjectType ) {
				case PdfBasicObjectType.Null:
					this.WriteNull();
					break;
				case PdfBasicObjectType.Boolean:
					this.WriteBoolean( (PdfBoolean)obj );
					break;
				case PdfBasicObjectType.Number:
					this.WriteNumber( (PdfNumber)obj );
					break;
				case PdfBasicObjectType.Name:
					this.WriteName( (PdfName)obj );
					break;
				case PdfBasicObjectType.String:
					this.WriteString( (PdfString)obj );
					break;
				case PdfBasicObjectType.Array:
					this.WriteArray( (PdfArray)obj );
					break;
				case PdfBasicObjectType.Dictionary:
					this.WriteDictionary( (PdfDictionary)obj );
					break;
				case PdfBasicObjectType.Stream:
					this.WriteStream( (PdfStream)obj );
					break;
				case PdfBasicObjectType.IndirectObject:
					this.WriteIndirectObjectReference( ( (PdfIndirectObject)obj ).Id );
					break;
			}
#pragma warning restore IDE0010 // The switch statement is not complete on purpose, so as to not provide case 'default'.
		}

		protected abstract void WriteIndirectObjectReference( PdfIndirectObjectIdentifier value );

		protected abstract void WriteStream( PdfStream value );

		/// <summary>
		/// Disposes the stream writer once; later calls see IsDisposed and do nothing.
		/// </summary>
		protected virtual void Dispose( Boolean disposing ) {
			if ( disposing && !this.IsDisposed ) {
				this.streamWriter.Dispose();
				this.streamWriter = null;
			}
		}

		public void Dispose() {
			this.Dispose( true );
			GC.SuppressFinalize( this );
		}
	}
}
