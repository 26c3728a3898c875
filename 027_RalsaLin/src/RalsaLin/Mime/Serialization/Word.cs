/*
 * Measures a run of header text to decide whether it stays plain, goes in quotes, or becomes an
 * encoded word in some charset, and what length that takes. A caller feeds characters through
 * ProcessChar, which classifies each one. The type and charset only rise, because both setters
 * ignore values that are not greater. Split starts a new word after this one and Merge folds a
 * following word in. ByteCount, LineLength and TransferEncodingType estimate the result from the
 * running counts.
 */
using System;
using System.Collections.Generic;
using System.Text;

namespace RalsaLin.Mime.Serialization
{
    internal class Word
    {
        private Word()
        {
        }

        public Word(Encoding encoding)
        {
            // A given encoding is kept as Custom, so later characters never replace it. Setting
            // CharsetType also builds the encoder, even when the type does not rise.
            if (!object.ReferenceEquals(encoding, null))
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

        public static readonly Encoding LatinEncoding = Encoding.GetEncoding("iso-8859-1");
        public static readonly Encoding DefaultEncoding = Encoding.UTF8;

        public int Offset { get; set; }

        public int CharCount { get; private set; }

        public Encoding Charset { get; private set; }

        public List<int> EscapedCharIndexes
        {
            get { return this.escapedCharIndexes; }
        }

        public WordType WordType
        {
            get
            {
                return wordType;
            }
            private set
            {
                if (value > this.wordType)
                {
                    this.wordType = value;
                }
            }
        }
        public WordCharsetType CharsetType
        {
            get
            {
                return charsetType;
            }
            // Raising the type picks its charset: Custom keeps the current one, and a type without
            // its own case, such as Default, gets UTF-8. A missing encoder and the charset name
            // length are rebuilt from Charset.
            private set
            {
                if (value > this.charsetType)
                {
                    this.charsetType = value;
                    switch (value)
                    {
                        case WordCharsetType.Ascii:

                            this.Charset = Encoding.ASCII;
                            break;

                        case WordCharsetType.Latin:

                            this.Charset = Word.LatinEncoding;
                            break;

                        case WordCharsetType.Custom:

                            break;

                        default:

                            this.Charset = Word.DefaultEncoding;
                            break;
                    }
                    this.charsetEncoder = null;
                }
                if (object.ReferenceEquals(this.charsetEncoder, null))
                {
                    this.charsetEncoder = this.Charset.GetEncoder();
                    this.charsetNameLength = Util.GetEncodingName(this.Charset).Length;
                }
            }
        }

        /// <summary>
        /// Base64 rounds the unencoded chars plus the encoded bytes up to groups of 3, each
        /// counting 4; quoted-printable counts 3 per encoded byte. Take CharCount 10, 2 encoded
        /// chars and 4 bytes: Base64 gives ceil(12 / 3) * 4 = 16, quoted-printable gives 8 + 12 =
        /// 20.
        /// </summary>
        public int ByteCount
        {
            get
            {
                if (this.WordType != WordType.Encoded)
                {
                    return this.CharCount;
                }
                int value;
                if (this.TransferEncodingType == TransferEncodingType.Base64)
                {
                    value = ((this.CharCount - this.encodedCharCount) + this.encodedByteCount);
                    value = (int)Math.Ceiling(((double)value) / 3) * 4;
                }
                else
                {
                    value = ((this.CharCount - this.encodedCharCount) + (this.encodedByteCount * 3));
                }
                return value;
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

                        // Adds one char per recorded escape plus the two quote marks.
                        return this.CharCount + this.escapedCharIndexes.Count + 2;

                    default:

                        return (this.charsetNameLength + 7) + this.ByteCount;
                }
            }
        }
        public TransferEncodingType TransferEncodingType
        {
            get
            {
                if (this.WordType == WordType.Encoded)
                {
                    // Base64 only when more than a fifth of the chars are encoded; 2 of 10 is
                    // exactly 0.2, so that stays quoted-printable.
                    if ((((double)this.encodedCharCount) / this.CharCount) > 0.2)
                    {
                        return TransferEncodingType.Base64;
                    }
                    return TransferEncodingType.QuotedPrintable;
                }
                return TransferEncodingType.SevenBit;
            }
        }
        /// <summary>
        /// Returns the chars consumed, 2 for a surrogate pair. Outside Custom, the charset follows
        /// the highest char: below 0x7f ASCII, below 0x100 Latin, else Default, so 0x7F already
        /// needs Latin.
        /// </summary>
        private int ProcessEncodedChar(string value, int index)
        {
            char c = value[index];
            this.WordType = WordType.Encoded;
            if (this.CharsetType != WordCharsetType.Custom)
            {
                if (c < 0x7f)
                {
                    this.CharsetType = WordCharsetType.Ascii;
                }
                else if (c < 0x100)
                {
                    this.CharsetType = WordCharsetType.Latin;
                }
                else
                {
                    this.CharsetType = WordCharsetType.Default;
                }
            }
            int length = 1;
            this.encoderChars[0] = c;
            if ((c > '\ud800') && char.IsSurrogatePair(value, index))
            {
                this.encoderChars[1] = value[index + 1];
                length = 2;
            }
            // Bytes are counted only for a surrogate pair or above ASCII, so a control char in an
            // ASCII word adds only to CharCount.
            if ((length > 1) || (this.CharsetType > WordCharsetType.Ascii))
            {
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
                // Quote marks and backslashes are recorded by position in value, and each adds a
                // char to LineLength.
                if ((value == '"') || (value == '\\'))
                {
                    this.EscapedCharIndexes.Add(index);
                }
            }
            this.CharCount++;
        }

        /// <summary>
        /// Chars from 0x7F up and control chars need encoding. Linear white space, tested before
        /// control chars, only counts. In a phrase, a non-atom char forces quoting. The result says
        /// how far to advance.
        /// </summary>
        public int ProcessChar(string value, int index, bool phrase)
        {
            char c = value[index];
            if (c >= 0x7f)
            {
                return this.ProcessEncodedChar(value, index);
            }
            if (CharProcessor.IsLwsp(c))
            {
                this.CharCount++;
                return 1;
            }
            if (CharProcessor.IsCtl(c))
            {
                return this.ProcessEncodedChar(value, index);
            }
            if (phrase)
            {
                this.ProcessPhraseChar(c, index);
                return 1;
            }
            this.CharCount++;
            return 1;
        }

        public Word Split()
        {
            // Charset is set before CharsetType, so a Custom charset is kept and the encoder is
            // built from it.
            return new Word
            {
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
            // Adds the gap between the two words and next's char count, so the merged word
            // covers both.
            this.CharCount += (Word.GetSpaceCharCount(this, next) + next.CharCount);
            this.encodedCharCount += next.encodedCharCount;
            this.encodedByteCount += next.encodedByteCount;
        }

        public void Upgrade(WordType newWordType, WordCharsetType newCharsetType)
        {
            this.WordType = newWordType;
            this.CharsetType = newCharsetType;
        }

        /// <summary>
        /// Left at Offset 0 with 5 chars and right at Offset 6 give 6 - 5 = 1.
        /// </summary>
        public static int GetSpaceCharCount(Word left, Word right)
        {
            return (right.Offset - (left.Offset + left.CharCount));
        }

        private readonly char[] encoderChars = new char[2];
        private readonly List<int> escapedCharIndexes = new List<int>();
        private int charsetNameLength;
        private WordType wordType;
        private Encoder charsetEncoder;
        private WordCharsetType charsetType;
        private int encodedCharCount;
        private int encodedByteCount;
    }
}
