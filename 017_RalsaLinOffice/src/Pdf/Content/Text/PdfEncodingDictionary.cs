/*
 * Wraps a PDF font encoding dictionary and converts between its BaseEncoding and Differences
 * entries and a PdfEmbeddedSimpleFontEncoding, in both directions. The static constructor
 * registers a factory so that dictionaries can be wrapped by this type, and the constructor links
 * each wrapper to its dictionary. Reading builds the encoding once from the stored entries and
 * caches it. Save writes an encoding into the entries, and Create builds a new dictionary, sets
 * its Type, then saves.
 */
using System;
using System.Collections.Generic;
using System.Diagnostics;
using System.Linq;
using RalsaLin.Office.Binary;
using RalsaLin.Office.Model;
using RalsaLin.Office.Pdf.Objects;

namespace RalsaLin.Office.Pdf.Content.Text
{
    // PDF 1.7 Chapter 9 p.271
    internal sealed class PdfEncodingDictionary : PdfObject
    {
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private static readonly PdfDictionaryEntryInfo BaseEncodingEntryInfo = new PdfDictionaryEntryInfo(
            "BaseEncoding", PdfValueTypes.Name, 271, PdfVersion.PDF_1_0, PdfValueOptions.Optional);

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private static readonly PdfDictionaryEntryInfo DifferencesEntryInfo = new PdfDictionaryEntryInfo(
            "Differences", PdfValueTypes.Array, 271, PdfVersion.PDF_1_0, PdfValueOptions.Optional);

        /// <summary>
        /// Each Differences item is either an integer giving the code of the next name or a glyph
        /// name given to the current code.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private static readonly PdfArrayItemInfo ItemInfo = new PdfArrayItemInfo(
            PdfValueTypes.Number | PdfValueTypes.Name, 271, PdfValueOptions.Required);

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private readonly PdfDictionary dictionary;

        /// <summary>
        /// Filled on the first read of Encoding; Save does not change it.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private PdfEmbeddedSimpleFontEncoding encoding;

        static PdfEncodingDictionary()
        {
            PdfBasicCollection.RegisterAttachedObjectFactory(
                PdfObjectFactory.FromDictionary<PdfEncodingDictionary>(source => new PdfEncodingDictionary(source)));
        }

        private PdfEncodingDictionary(PdfDictionary dictionary)
        {
            this.dictionary = dictionary;
            this.dictionary.AttachedObject = this;
        }

        internal sealed override PdfBasicCollection Source
        {
            get { return dictionary; }
        }

        internal sealed override PdfDictionary Dictionary
        {
            get { return dictionary; }
        }

        internal static PdfEncodingDictionary Create(PdfEmbeddedSimpleFontEncoding encoding)
        {
            var result = new PdfEncodingDictionary(PdfDictionary.Create());
            // The Type entry is set before the encoding entries are written.
            result.Initialize();
            result.Save(encoding);
            return result;
        }

        internal void Save(PdfEmbeddedSimpleFontEncoding encoding)
        {
            // With no base, or a base named OtherOrNone, the BaseEncoding entry is set to null.
            var baseEncoding = encoding.Base == null ? PdfSimpleFontEncodingName.OtherOrNone : encoding.Base.Name;
            dictionary[BaseEncodingEntryInfo] = baseEncoding != PdfSimpleFontEncodingName.OtherOrNone ?
                PdfEnum.GetName(baseEncoding) : null;
            // An encoding with no differences sets the Differences entry to null instead of
            // writing an empty array.
            dictionary[DifferencesEntryInfo] = encoding.dictionary.Count > 0 ? CreateDifferencesArray(encoding.dictionary) : null;
        }

        internal override void Initialize()
        {
            Type = PdfObjectType.Encoding;
        }

        internal override PdfObjectType Type
        {
            get { return this.GetTypeValue(false, PdfObjectType.Encoding); }
            set { this.SetTypeValue(value, false, PdfObjectType.Encoding); }
        }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private PdfSimpleFontEncodingName? BaseEncoding
        {
            get { return PdfEnum.GetEnum<PdfSimpleFontEncodingName>(dictionary.GetValue<PdfName>(BaseEncodingEntryInfo)); }
        }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private PdfArray DifferencesArray
        {
            get { return dictionary.GetValue<PdfArray>(DifferencesEntryInfo); }
        }

        public PdfEmbeddedSimpleFontEncoding Encoding
        {
            // The encoding is built on first access and reused afterwards.
            get { return encoding ?? (encoding = CreateEncoding()); }
        }

        private PdfEmbeddedSimpleFontEncoding CreateEncoding()
        {
            var map = new Dictionary<byte, ByteArraySegment>();
            // Names that come before any integer are given codes starting at 0.
            byte index = 0;
            var array = DifferencesArray;
            if (array != null)
            {
                for (int i = 0; i < array.Count; i++)
                {
                    var item = array[i, ItemInfo];
                    var number = item as PdfInteger;
                    if (number != null)
                        index = (byte)number.Value;
                    else
                    {
                        var name = item as PdfName;
                        if (name != null)
                            map[index++] = name.Value;
                    }
                }
            }
            var baseName = BaseEncoding;
            // Without a BaseEncoding entry, the encoding has no base and only the mapped codes are
            // defined.
            var baseEncoding = baseName == null ? null : PdfSimpleFontEncodings.Get(baseName.Value);
            return new PdfEmbeddedSimpleFontEncoding(map, baseEncoding);
        }

        private static PdfArray CreateDifferencesArray(IDictionary<byte, ByteArraySegment> dictionary)
        {
            var array = PdfArray.Create();
            // 255 marks that nothing has been written yet, so the first key always gets an integer
            // in front of it.
            byte last = 255;
            foreach (var pair in dictionary.OrderBy(pair => pair.Key))
            {
                var key = pair.Key;
                // An integer is written only where a run of consecutive codes breaks; keys 65, 66
                // and 70 give [65 /A /B 70 /C], using the stored names.
                if (last == 255 || last + 1 != key)
                    array.Add(PdfInteger.Create(key));
                array.Add(PdfName.Create(pair.Value));
                last = key;
            }
            return array;
        }
    }
}
