/*
 * Wraps a PDF dictionary that describes one portfolio column: its data type encoded as the
 * subtype, its display name, its sort order, and its visibility and editability flags. Every
 * property reads from and writes straight to that dictionary, and the wrapper keeps no other
 * state. Each wrapper registers itself as the dictionary's attached object, so FromBasicObject
 * returns the existing instance for a dictionary that is already wrapped and builds a new one
 * otherwise. Create and the five-argument constructor build a fresh dictionary and fill it through
 * the property setters. ToBasicObject yields the indirect reference, or the dictionary itself, for
 * storing in a schema.
 */
namespace RalsaLin.Office.Pdf.Portfolios
{
    using System;
    using System.ComponentModel;
    using System.Diagnostics;
    using RalsaLin.Office.Pdf.Objects;

    internal sealed partial class PdfPortfolioField : PdfObject
    {
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private readonly PdfDictionary dictionary;

        internal override PdfBasicCollection Source
        {
            get { return dictionary; }
        }

        internal override PdfDictionary Dictionary
        {
            get { return dictionary; }
        }

        internal static PdfPortfolioField Create(PdfPortfolioFieldDataType dataType, string name)
        {
            return new PdfPortfolioField(PdfDictionary.Create(2)) { DataType = dataType, Name = name };
        }

        private PdfPortfolioField(PdfDictionary dictionary)
        {
            this.dictionary = dictionary;
            // Links the dictionary back to this wrapper, so later lookups of the same dictionary
            // reuse this instance instead of building a second one.
            this.dictionary.AttachedObject = this;
        }

        internal PdfPortfolioField(string name, PdfPortfolioFieldDataType dataType, int? order, bool hidden, bool readOnly) : this(PdfDictionary.Create(5))
        {
            this.Name = name;
            this.DataType = dataType;
            this.Order = order;
            this.Hidden = hidden;
            this.ReadOnly = readOnly;
        }
    }

    partial class PdfPortfolioField
    {
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private static readonly PdfDictionaryEntryInfo NEntryInfo = new PdfDictionaryEntryInfo("N", PdfValueTypes.String, 380, PdfVersion.PDF_1_0, PdfValueOptions.Required, null);

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private static readonly PdfDictionaryEntryInfo OEntryInfo = new PdfDictionaryEntryInfo("O", PdfValueTypes.Number, 380, PdfVersion.PDF_1_0, PdfValueOptions.Optional, null);

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private static readonly PdfDictionaryEntryInfo VEntryInfo = new PdfDictionaryEntryInfo("V", PdfValueTypes.Boolean, 380, PdfVersion.PDF_1_0, PdfValueOptions.Optional, null);

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private static readonly PdfDictionaryEntryInfo EEntryInfo = new PdfDictionaryEntryInfo("E", PdfValueTypes.Boolean, 380, PdfVersion.PDF_1_0, PdfValueOptions.Optional, null);
    }

    partial class PdfPortfolioField
    {
        public PdfPortfolioFieldDataType DataType
        {
            get
            {
                PdfName subtype = (PdfName)this.dictionary[PdfDictionary.SubtypeEntryInfo];
                // When GetEnum yields null for the stored subtype, the enum's default value is
                // returned instead.
                return PdfEnum.GetEnum<PdfPortfolioFieldDataType>(subtype) ?? default(PdfPortfolioFieldDataType);
            }

            private set
            {
                this.dictionary[PdfDictionary.SubtypeEntryInfo] = PdfEnum.GetName(value);
            }
        }

        public string Name
        {
            get { return this.dictionary[NEntryInfo].ToString(); }
            set
            {
                // Empty strings are rejected along with null, both with ArgumentNullException, so
                // a name set through here is never empty.
                this.dictionary[NEntryInfo] = value != null && value.Length > 0 ? PdfString.Create(value) : throw new ArgumentNullException("value", "Argument cannot be null or empty.");
            }
        }

        public int? Order
        {
            get { return ((PdfInteger)this.dictionary[OEntryInfo])?.Value; }
            set { this.dictionary[OEntryInfo] = PdfInteger.Create(value); }
        }

        public bool Hidden
        {
            // V holds visibility with a default of visible. An absent entry gives true before
            // negation, so Hidden is false. The setter writes false for a hidden field and assigns
            // null for a visible one.
            get { return !(((PdfBoolean)this.dictionary[VEntryInfo])?.Value ?? true); }
            set { this.dictionary[VEntryInfo] = value ? PdfBoolean.False : null; }
        }

        public bool ReadOnly
        {
            // E holds editability with the opposite default. An absent entry gives false before
            // negation, so ReadOnly is true. A read-only field assigns null, and an editable one
            // writes true.
            get { return !(((PdfBoolean)this.dictionary[EEntryInfo])?.Value ?? false); }
            set { this.dictionary[EEntryInfo] = value ? null : PdfBoolean.True; }
        }

        public override string ToString()
        {
            return string.Format(null, "{0} (DataType = {1}, Order = {2}, Hidden = {3}, ReadOnly = {4}", this.Name, this.DataType, this.Order, this.Hidden, this.ReadOnly);
        }
    }

    partial class PdfPortfolioField
    {
        internal static PdfPortfolioField FromBasicObject(PdfBasicObject obj)
        {
            PdfDictionary dict = (PdfDictionary)obj.Direct;
            return dict.AttachedObject == null ? new PdfPortfolioField(dict) : (PdfPortfolioField)dict.AttachedObject;
        }

        internal PdfBasicObject ToBasicObject()
        {
            return this.dictionary.IndirectOrSelf;
        }
    }
}
