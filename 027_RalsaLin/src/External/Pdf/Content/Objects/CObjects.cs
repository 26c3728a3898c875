// The objects of a parsed content stream (operands and operators), as the content reader gives them.
using System.Collections;
using System.Collections.Generic;

namespace External.Pdf.Content.Objects
{
    internal enum ContentObjectType
    {
        Comment,
        Integer,
        Real,
        Name,
        String,
        Array,
        Dictionary,
        Operator,
        Boolean,
    }

    internal abstract class CObject
    {
        public abstract ContentObjectType ObjectType { get; }
    }

    internal sealed class CComment : CObject
    {
        public CComment(string text) => Text = text;

        public string Text { get; }

        public override ContentObjectType ObjectType => ContentObjectType.Comment;
    }

    /// <summary>The keywords true and false among the operands.</summary>
    internal sealed class CBoolean : CObject
    {
        public CBoolean(bool value) => Value = value;

        public bool Value { get; }

        public override ContentObjectType ObjectType => ContentObjectType.Boolean;
    }

    internal sealed class CInteger : CObject
    {
        public CInteger(int value) => Value = value;

        public int Value { get; }

        public override ContentObjectType ObjectType => ContentObjectType.Integer;

        public override string ToString() => Value.ToString(System.Globalization.CultureInfo.InvariantCulture);
    }

    internal sealed class CReal : CObject
    {
        public CReal(double value) => Value = value;

        public double Value { get; }

        public override ContentObjectType ObjectType => ContentObjectType.Real;

        public override string ToString() => Value.ToString(System.Globalization.CultureInfo.InvariantCulture);
    }

    /// <summary>A name, kept with its leading slash (/F1).</summary>
    internal sealed class CName : CObject
    {
        public CName(string name) => Name = name;

        public string Name { get; }

        public override ContentObjectType ObjectType => ContentObjectType.Name;

        public override string ToString() => Name;
    }

    /// <summary>A string; each character holds one byte of the string as written.</summary>
    internal sealed class CString : CObject
    {
        public CString(string value) => Value = value;

        public string Value { get; }

        public override ContentObjectType ObjectType => ContentObjectType.String;
    }

    /// <summary>An ordered list of objects: an array operand, or the whole content stream.</summary>
    internal class CSequence : CObject, IEnumerable<CObject>
    {
        private readonly List<CObject> items = new List<CObject>();

        public int Count => items.Count;

        public CObject this[int index] => items[index];

        public void Add(CObject item) => items.Add(item);

        public override ContentObjectType ObjectType => ContentObjectType.Array;

        public IEnumerator<CObject> GetEnumerator() => items.GetEnumerator();

        IEnumerator IEnumerable.GetEnumerator() => GetEnumerator();
    }

    /// <summary>A dictionary operand; its keys keep their leading slash.</summary>
    internal sealed class CDictionary : CObject, IEnumerable<KeyValuePair<string, CObject>>
    {
        private readonly List<KeyValuePair<string, CObject>> entries = new List<KeyValuePair<string, CObject>>();

        public void Add(string key, CObject value) => entries.Add(new KeyValuePair<string, CObject>(key, value));

        public override ContentObjectType ObjectType => ContentObjectType.Dictionary;

        public IEnumerator<KeyValuePair<string, CObject>> GetEnumerator() => entries.GetEnumerator();

        IEnumerator IEnumerable.GetEnumerator() => GetEnumerator();
    }

    /// <summary>An operator with the operands that came before it.</summary>
    internal sealed class COperator : CObject
    {
        public COperator(string name) => Name = name;

        public string Name { get; }

        public CSequence Operands { get; } = new CSequence();

        public override ContentObjectType ObjectType => ContentObjectType.Operator;

        public override string ToString() => Name;
    }
}
