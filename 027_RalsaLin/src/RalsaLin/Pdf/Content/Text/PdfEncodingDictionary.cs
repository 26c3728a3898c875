/*
 * Wraps a font Encoding dictionary and converts between it and a PdfEmbeddedSimpleFontEncoding.
 * Reading builds the encoding lazily from the BaseEncoding name and the Differences array. In that
 * array, an integer sets the current code and each following name is assigned to successive codes.
 * Save works the other way: it writes nothing for an absent base or an empty difference map, and
 * writes an integer only where codes stop being consecutive. The static constructor registers a
 * factory that wraps a PdfDictionary in this type, and the constructor links the dictionary back
 * to its wrapper.
 */
using System;
using System.Collections.Generic;
using System.Diagnostics;
using System.Linq;
using RalsaLin.Binary;
using RalsaLin.Pdf.Objects;

namespace RalsaLin.Pdf.Content.Text
{
    internal sealed class PdfEncodingDictionary : PdfObject
    {
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private readonly PdfDictionary dictionary;
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private PdfEmbeddedSimpleFontEncoding encoding;

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private static readonly PdfDictionaryEntryInfo BaseEncodingEntryInfo = new PdfDictionaryEntryInfo("BaseEncoding", PdfValueTypes.Name, 271, PdfVersion.PDF_1_0, PdfValueOptions.Optional, null);
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private static readonly PdfDictionaryEntryInfo DifferencesEntryInfo = new PdfDictionaryEntryInfo("Differences", PdfValueTypes.Array, 271, PdfVersion.PDF_1_0, PdfValueOptions.Optional, null);
        /// <summary>
        /// Each Differences item must be a number or a name.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private static readonly PdfArrayItemInfo ItemInfo = new PdfArrayItemInfo(PdfValueTypes.Number | PdfValueTypes.Name, 271, PdfValueOptions.Required, null);

        internal sealed override PdfBasicCollection Source
        {
            get
            {
                return dictionary;
            }
        }

        internal sealed override PdfDictionary Dictionary
        {
            get
            {
                return dictionary;
            }
        }

        internal override PdfObjectType Type
        {
            get
            {
                return this.GetTypeValue(false, PdfObjectType.Encoding);
            }
            set
            {
                this.SetTypeValue(value, false, PdfObjectType.Encoding);
            }
        }

        internal static PdfEncodingDictionary Create(PdfEmbeddedSimpleFontEncoding encoding)
        {
            PdfEncodingDictionary result = new PdfEncodingDictionary(PdfDictionary.Create());
            // Initialize sets the type entry to Encoding before Save fills BaseEncoding and
            // Differences.
            result.Initialize();
            result.Save(encoding);
            return result;
        }

        internal void Save(PdfEmbeddedSimpleFontEncoding encoding)
        {
            // A missing base and a base named None are treated alike, and both leave BaseEncoding
            // null.
            PdfSimpleFontEncodingName baseEncoding = encoding.Base == null ? PdfSimpleFontEncodingName.None : encoding.Base.Name;
            dictionary[BaseEncodingEntryInfo] = baseEncoding != PdfSimpleFontEncodingName.None ? PdfEnum.GetName(baseEncoding) : null;
            // An empty difference map leaves Differences null instead of writing an empty array.
            dictionary[DifferencesEntryInfo] = encoding.dictionary.Count > 0 ? CreateDifferencesArray(encoding.dictionary) : null;
        }

        static PdfEncodingDictionary()
        {
            PdfBasicCollection.RegisterAttachedObjectFactory(PdfObjectFactory.FromDictionary(dictionary => new PdfEncodingDictionary(dictionary)));
        }

        private PdfEncodingDictionary(PdfDictionary dictionary)
        {
            this.dictionary = dictionary;
            this.dictionary.AttachedObject = this;
        }

        internal override void Initialize()
        {
            Type = PdfObjectType.Encoding;
        }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private PdfSimpleFontEncodingName? BaseEncoding
        {
            get
            {
                return PdfEnum.GetEnum<PdfSimpleFontEncodingName>(dictionary.GetValue<PdfName>(BaseEncodingEntryInfo));
            }
        }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private PdfArray DifferencesArray
        {
            get
            {
                return dictionary.GetValue<PdfArray>(DifferencesEntryInfo);
            }
        }

        public PdfEmbeddedSimpleFontEncoding Encoding
        {
            get
            {
                // The encoding is built on first access and then cached; Save does not reset this
                // field.
                return encoding ?? (encoding = CreateEncoding());
            }
        }

        private PdfEmbeddedSimpleFontEncoding CreateEncoding()
        {
            Dictionary<byte, ByteArraySegment> differences = new Dictionary<byte, ByteArraySegment>();
            // Names that come before any integer are assigned from code 0 upward.
            byte code = 0;
            PdfArray differencesArray = DifferencesArray;
            if (differencesArray != null)
            {
                for (int i = 0; i < differencesArray.Count; i++)
                {
                    PdfBasicObject item = differencesArray[i, ItemInfo];
                    PdfInteger codePoint = item as PdfInteger;
                    if (codePoint != null)
                    {
                        // The cast keeps only the low byte, so 300 becomes code 44, and the next
                        // name takes this code.
                        code = (byte)codePoint.Value;
                        continue;
                    }

                    PdfName glyphName = item as PdfName;
                    if (glyphName != null)
                    {
                        // A code named twice keeps the last name. Incrementing past 255 wraps
                        // to 0 because the byte arithmetic is unchecked.
                        differences[code++] = glyphName.Value;
                        continue;
                    }
                }
            }

            PdfSimpleFontEncodingName? baseEncoding = BaseEncoding;
            // An unrecognised BaseEncoding name gives null here, so the encoding then has only its
            // differences and no base.
            PdfPredefinedSimpleFontEncoding encoding = baseEncoding.HasValue ? (PdfPredefinedSimpleFontEncoding)PdfSimpleFontEncodings.Get(baseEncoding.Value) : null;

            return new PdfEmbeddedSimpleFontEncoding(differences, encoding);
        }

        private static PdfArray CreateDifferencesArray(IDictionary<byte, ByteArraySegment> dictionary)
        {
            PdfArray array = PdfArray.Create();
            // Starting at 255 forces an integer before the first name. Codes follow in ascending
            // order, so 255 can only be the final code and the sentinel never hides a real run.
            byte lastCode = 255;
            // Sorting by code puts consecutive codes next to each other. For example, codes 32, 33
            // and 40 become [32 /a /b 40 /c].
            foreach (KeyValuePair<byte, ByteArraySegment> pair in dictionary.OrderBy(pair => pair.Key))
            {
                byte code = pair.Key;
                // The int sum avoids byte wrap-around, so lastCode + 1 is compared as a plain
                // number.
                if (lastCode == 255 || lastCode + 1 != code)
                    array.Add(PdfInteger.Create(code));

                array.Add(PdfName.Create(pair.Value));
                lastCode = code;
            }

            return array;
        }
    }
}
