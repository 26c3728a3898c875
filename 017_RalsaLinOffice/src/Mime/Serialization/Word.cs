/*
 * Measures a run of header text to decide how it must be written: plain, quoted, or as an encoded
 * word. It also records which charset the encoding needs and how long the output will be.
 * ProcessChar is fed one character at a time. WordType and CharsetType only ever rise, so one
 * character that needs more pushes the whole word up. Split starts the next word after this one,
 * and Merge folds a following word into this one, counting the whitespace between them. ByteCount
 * and LineLength estimate the encoded size from the counts gathered.
 */
using System;
using System.Collections.Generic;
using System.Text;

namespace RalsaLin.Office.Mime.Serialization  {
	internal class Word {
		private WordType wordType;
		private Encoder charsetEncoder;
		private WordCharsetType charsetType;
		/// <summary>
		/// Number of input characters that must be charset-encoded, with a surrogate pair counting
		/// as two.
		/// </summary>
		private int encodedCharCount;
		/// <summary>
		/// Number of charset bytes those encoded characters produce.
		/// </summary>
		private int encodedByteCount;
		private readonly char[] encoderChars = new char[2];
		private int charsetNameLength;
		private readonly List<int> escapedCharIndexes = new List<int>();

		public static readonly Encoding LatinEncoding = Encoding.GetEncoding("iso-8859-1");
        public static readonly Encoding DefaultEncoding = Encoding.UTF8;

		private Word() {}

		public Word(Encoding encoding)
		{
			if (encoding != null)
			{
				this.Charset = encoding;
				this.CharsetType = WordCharsetType.Custom;
			}
			else
			{
				this.Charset = Encoding.ASCII;
				this.CharsetType = WordCharsetType.Ascii;
			}
		}
		public int Offset { get; set; }
		public int CharCount { get; private set; }

		public List<int> EscapedCharIndexes { get { return this.escapedCharIndexes; } }
		public Encoding Charset { get; private set; }
		/// <summary>
		/// The setter ignores lower values, so a word never goes back from quoted or encoded to a
		/// simpler form.
		/// </summary>
		public WordType WordType { get { return this.wordType; } private set { if (value > this.wordType) this.wordType = value; } }
		public WordCharsetType CharsetType
		{
			get { return this.charsetType; }
			private set
			{
				// Raising the type picks the matching charset. Custom keeps the charset given to
				// the constructor. A new encoder is made, and the charset name length used by
				// LineLength is recomputed, only when the type rises or no encoder exists yet.
				if (value > this.charsetType)
				{
					this.charsetType = value;
					switch (value)
					{
						case WordCharsetType.Ascii:
							this.Charset = Encoding.ASCII;
							break;
						case WordCharsetType.Latin:
							this.Charset = LatinEncoding;
							break;
						case WordCharsetType.Custom:
							break;
						default:
							this.Charset = DefaultEncoding;
							break;
					}
					this.charsetEncoder = null;
				}
				if (this.charsetEncoder == null)
				{
					this.charsetEncoder = this.Charset.GetEncoder();
					this.charsetNameLength = Util.GetEncodingName(this.Charset).Length;
				}
			}
		}
		public int ByteCount
		{
			get
			{
				if (this.WordType != WordType.Encoded)
					return this.CharCount;

				int byteCount;

				if (this.TransferEncodingType == TransferEncodingType.Base64)
				{
					// Base64 is counted in 3-byte groups of 4 characters. For example, CharCount
					// 5, encodedCharCount 2 and encodedByteCount 4 give 3 + 4 = 7, which rounds up
					// to 3 groups, or 12.
					byteCount = this.CharCount - this.encodedCharCount + this.encodedByteCount;
					byteCount = (int) Math.Ceiling(byteCount / 3d) * 4;
				}
				else
					byteCount = this.CharCount - this.encodedCharCount + this.encodedByteCount * 3;

				return byteCount;
			}
		}
        public int LineLength
        {
            get
            {
                switch (this.WordType)
                {
                    case WordType.Plain:
                        return this.CharCount;
                    case WordType.Quoted:
                        // Adds one backslash per escaped character plus the two surrounding
                        // quotes.
                        return this.CharCount + this.escapedCharIndexes.Count + 2;
                    default:
                        // The 7 covers the fixed encoded-word markup around the charset name and
                        // payload: "=?", "?", the encoding letter, "?" and "?=".
                        return this.charsetNameLength + 7 + this.ByteCount;
                }
            }
        }
		public TransferEncodingType TransferEncodingType
		{
			get
			{
				if (this.WordType == WordType.Encoded)
				{
					// Base64 is chosen when more than 20% of the characters need encoding. For
					// example, 2 of 5 is 0.4, so Base64.
					if (this.encodedCharCount / (double)this.CharCount > 0.2)
						return TransferEncodingType.Base64;
					return TransferEncodingType.QuotedPrintable;
				}
				return TransferEncodingType.SevenBit;
			}
		}

		private int ProcessEncodedChar(string value, int index)
		{
			var current = value[index];

			this.WordType = WordType.Encoded;
			if (this.CharsetType != WordCharsetType.Custom)
			{
				// Below 127 fits ASCII, 127–255 Latin, and anything higher the default encoding.
				if (current < 127)
					this.CharsetType = WordCharsetType.Ascii;
				else if (current < 256)
					this.CharsetType = WordCharsetType.Latin;
				else
					this.CharsetType = WordCharsetType.Default;
			}

			var length = 1;
			this.encoderChars[0] = current;

			// surrogate
			if (current > 0xD800 && char.IsSurrogatePair(value, index))
			{
				this.encoderChars[1] = value[index + 1];
				length = 2;
			}

			// Bytes are counted only for surrogate pairs or when the charset goes beyond ASCII.
			if (length > 1 || this.CharsetType > WordCharsetType.Ascii)
			{
				// flush is true because each character is measured on its own, so no encoder state
				// carries over to the next call.
				this.encodedByteCount += this.charsetEncoder.GetByteCount(this.encoderChars, 0, length, true);
				this.encodedCharCount += length;
			}

			this.CharCount += length;
			return length;
		}
		private void ProcessPhraseChar(char value, int index)
		{
			if (!CharProcessor.IsAtom(value))
			{
				this.WordType = WordType.Quoted;
				if (value == '"' || value == '\\')
					this.escapedCharIndexes.Add(index);
			}
			this.CharCount++;
		}
		/// <summary>
		/// Returns the number of characters consumed, which is 2 for a surrogate pair, so the
		/// caller can advance its index. Characters at or above 127, and control characters other
		/// than linear whitespace, force encoding. In a phrase, non-atom characters force quoting.
		/// </summary>
		public int ProcessChar(string value, int index, bool phrase)
		{
			var c = value[index];
			if (c >= 127)
				return this.ProcessEncodedChar(value, index);

			if (CharProcessor.IsLwsp(c))
				this.CharCount++;
			else
			{
				if (CharProcessor.IsCtl(c))
					return ProcessEncodedChar(value, index);

				if (phrase)
					ProcessPhraseChar(c, index);
				else
					this.CharCount++;
			}
			return 1;
		}
		public Word Split()
		{
			// The new word starts directly after this one and inherits its type and charset.
			// Setting CharsetType in the initializer also creates its encoder.
			return new Word {
				Offset = this.Offset + this.CharCount,
				wordType = this.wordType,
				Charset = this.Charset,
				CharsetType = this.CharsetType
			};
		}
		public void Merge(Word next)
		{
			this.WordType = next.WordType;
			this.CharsetType = next.CharsetType;
			this.EscapedCharIndexes.AddRange(next.EscapedCharIndexes);
			// The gap between the two words is added to the count. For example, left Offset 0 with
			// CharCount 5 and right Offset 6 give 1 space.
			this.CharCount += GetSpaceCharCount(this, next) + next.CharCount;
			this.encodedCharCount += next.encodedCharCount;
			this.encodedByteCount += next.encodedByteCount;
		}
		public void Upgrade(WordType newWordType, WordCharsetType newCharsetType)
		{
			this.WordType = newWordType;
			this.CharsetType = newCharsetType;
		}
		public static int GetSpaceCharCount(Word left, Word right)
		{
			return right.Offset - (left.Offset + left.CharCount);
		}
	}
}
