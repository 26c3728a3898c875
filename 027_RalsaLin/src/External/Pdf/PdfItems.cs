// The items of a PDF file as the fixed-content reader walks them. Direct values are items; objects
// (PdfObject) may also stand as indirect objects, which a reference points to.
using System.Collections;
using System.Collections.Generic;

namespace External.Pdf
{
    internal enum PdfItemType
    {
        Null,
        Boolean,
        Integer,
        Real,
        Name,
        String,
        Reference,
        Object,
    }

    internal enum PdfObjectType
    {
        Null,
        Boolean,
        Integer,
        Real,
        Name,
        String,
        Array,
        Dictionary,
    }

    internal abstract class PdfItem
    {
        public abstract PdfItemType ItemType { get; }
    }

    internal sealed class PdfNull : PdfItem
    {
        public static readonly PdfNull Value = new PdfNull();

        public override PdfItemType ItemType => PdfItemType.Null;

        public override string ToString() => "null";
    }

    internal sealed class PdfBoolean : PdfItem
    {
        public PdfBoolean(bool value) => Value = value;

        public bool Value { get; }

        public override PdfItemType ItemType => PdfItemType.Boolean;

        public override string ToString() => Value ? "true" : "false";
    }

    internal sealed class PdfInteger : PdfItem
    {
        public PdfInteger(int value) => Value = value;

        public int Value { get; }

        public override PdfItemType ItemType => PdfItemType.Integer;

        public override string ToString() => Value.ToString(System.Globalization.CultureInfo.InvariantCulture);
    }

    internal sealed class PdfReal : PdfItem
    {
        public PdfReal(double value) => Value = value;

        public double Value { get; }

        public override PdfItemType ItemType => PdfItemType.Real;

        public override string ToString() => Value.ToString(System.Globalization.CultureInfo.InvariantCulture);
    }

    /// <summary>A name, kept with its leading slash (/Type).</summary>
    internal sealed class PdfName : PdfItem
    {
        public PdfName(string value) => Value = value.StartsWith("/", System.StringComparison.Ordinal) ? value : "/" + value;

        public string Value { get; }

        public override PdfItemType ItemType => PdfItemType.Name;

        public override string ToString() => Value;
    }

    internal sealed class PdfString : PdfItem
    {
        public PdfString(string value) => Value = value;

        public PdfString(string value, PdfStringEncoding encoding)
        {
            Value = value;
            Encoding = encoding;
        }

        public string Value { get; }

        /// <summary>How the text is written into the file.</summary>
        public PdfStringEncoding Encoding { get; } = PdfStringEncoding.PDFDocEncoding;

        public override PdfItemType ItemType => PdfItemType.String;

        public override string ToString() => Value;
    }

    /// <summary>A reference to an indirect object.</summary>
    internal sealed class PdfReference : PdfItem
    {
        public PdfReference(int objectNumber, int generationNumber, PdfObject value)
        {
            ObjectNumber = objectNumber;
            GenerationNumber = generationNumber;
            Value = value;
            if (value != null)
                value.Reference = this;
        }

        public int ObjectNumber { get; }

        public int GenerationNumber { get; }

        /// <summary>The object referred to; null when the file holds none.</summary>
        public PdfObject Value { get; }

        public override PdfItemType ItemType => PdfItemType.Reference;

        public override string ToString() => ObjectNumber + " " + GenerationNumber + " R";
    }

    internal abstract class PdfObject : PdfItem
    {
        public sealed override PdfItemType ItemType => PdfItemType.Object;

        public abstract PdfObjectType ObjectType { get; }

        /// <summary>The reference of the indirect object that this object is; null when it is direct.</summary>
        public PdfReference Reference { get; internal set; }

        public bool IsIndirect => Reference != null;
    }

    internal sealed class PdfNullObject : PdfObject
    {
        public override PdfObjectType ObjectType => PdfObjectType.Null;
    }

    internal sealed class PdfBooleanObject : PdfObject
    {
        public PdfBooleanObject(bool value) => Value = value;

        public bool Value { get; }

        public override PdfObjectType ObjectType => PdfObjectType.Boolean;
    }

    internal sealed class PdfIntegerObject : PdfObject
    {
        public PdfIntegerObject(int value) => Value = value;

        public int Value { get; }

        public override PdfObjectType ObjectType => PdfObjectType.Integer;
    }

    internal sealed class PdfRealObject : PdfObject
    {
        public PdfRealObject(double value) => Value = value;

        public double Value { get; }

        public override PdfObjectType ObjectType => PdfObjectType.Real;
    }

    internal sealed class PdfNameObject : PdfObject
    {
        public PdfNameObject(string value) => Value = value.StartsWith("/", System.StringComparison.Ordinal) ? value : "/" + value;

        public string Value { get; }

        public override PdfObjectType ObjectType => PdfObjectType.Name;
    }

    internal sealed class PdfStringObject : PdfObject
    {
        public PdfStringObject(string value) => Value = value;

        public string Value { get; }

        public override PdfObjectType ObjectType => PdfObjectType.String;
    }

    internal sealed class PdfArray : PdfObject, IEnumerable<PdfItem>
    {
        private readonly List<PdfItem> items = new List<PdfItem>();

        public int Count => items.Count;

        public PdfItem this[int index] => items[index];

        public void Add(PdfItem item) => items.Add(item ?? PdfNull.Value);

        public override PdfObjectType ObjectType => PdfObjectType.Array;

        public IEnumerator<PdfItem> GetEnumerator() => items.GetEnumerator();

        IEnumerator IEnumerable.GetEnumerator() => GetEnumerator();
    }

    /// <summary>A dictionary; its keys keep their leading slash. A stream is a dictionary with data.</summary>
    internal class PdfDictionary : PdfObject, IEnumerable<KeyValuePair<string, PdfItem>>
    {
        private readonly List<KeyValuePair<string, PdfItem>> entries = new List<KeyValuePair<string, PdfItem>>();

        public int Count => entries.Count;

        /// <summary>The value of the key (with or without its slash); null when there is none.</summary>
        public PdfItem this[string key]
        {
            get
            {
                key = Normalize(key);
                foreach (var entry in entries)
                    if (entry.Key == key)
                        return entry.Value;
                return null;
            }
            set
            {
                key = Normalize(key);
                int index = entries.FindIndex(entry => entry.Key == key);
                if (value == null)
                {
                    if (index >= 0)
                        entries.RemoveAt(index);
                }
                else if (index >= 0)
                    entries[index] = new KeyValuePair<string, PdfItem>(key, value);
                else
                    entries.Add(new KeyValuePair<string, PdfItem>(key, value));
            }
        }

        /// <summary>The entries (the dictionary itself).</summary>
        public PdfDictionary Elements => this;

        private static string Normalize(string key) => key.StartsWith("/", System.StringComparison.Ordinal) ? key : "/" + key;

        /// <summary>The stream whose dictionary this is, or null.</summary>
        public PdfStream Stream { get; set; }

        public override PdfObjectType ObjectType => PdfObjectType.Dictionary;

        public IEnumerator<KeyValuePair<string, PdfItem>> GetEnumerator() => entries.GetEnumerator();

        IEnumerator IEnumerable.GetEnumerator() => GetEnumerator();
    }

    /// <summary>The data of a stream.</summary>
    internal sealed class PdfStream
    {
        public PdfStream(byte[] unfilteredValue) => UnfilteredValue = unfilteredValue;

        /// <summary>The data with the stream's filters undone.</summary>
        public byte[] UnfilteredValue { get; }
    }
}
