/*
 * Exposes the list settings of an owner as a view over a provider that holds ListFormatData. Reads
 * resolve through Format.ResolveValue and writes go through FlyweightUtilities.ExecuteModify. The
 * list is stored as a ListStyleInstance, and the document's NoNum instance marks the owner as
 * explicitly not in a list. Equality compares providers, not values.
 */
using RalsaLin.Document.StyleImplementation;
using RalsaLin.Document.Utilities.Flyweight;
using System;
using System.Globalization;

namespace RalsaLin.Document;

public sealed class ListFormat : Format
{
    private IListFormatProvider provider;

    internal ListStyleInstance StyleInstance
    {
        get
        {
            return Format.ResolveValue(provider, (ListFormatData data) => data.Num);
        }
        set
        {
            FlyweightUtilities.ExecuteModify(provider, delegate (ListFormatData data)
            {
                data.Num = value;
            });
        }
    }

    public ListStyle Style
    {
        get
        {
            ListStyleInstance styleInstance = StyleInstance;
            // Without a document, any instance's style is returned; with one, the NoNum instance
            // reads as no list.
            if (styleInstance != null && (Document == null || styleInstance != Document.Styles.NoNum))
            {
                return styleInstance.style;
            }
            return null;
        }
        set
        {
            CheckStyleSetting(value);
            // With a document, null or NoList stores NoNum. Otherwise every assignment wraps the
            // style in a new ListStyleInstance, even when the same style is set again.
            StyleInstance = ((Document == null || (value != null && value != Document.Styles.NoList)) ? new ListStyleInstance(value) : Document.Styles.NoNum);
        }
    }

    public bool IsList => Style != null;

    public int ListLevelNumber
    {
        get
        {
            return provider.ListLevelNumber;
        }
        set
        {
            // There are nine levels, 0 through 8; for example, 9 throws.
            if (value < 0 || value > 8)
            {
                throw new ArgumentOutOfRangeException("ListLevelNumber can only be in range from 0 to 8.");
            }
            provider.ListLevelNumber = value;
        }
    }

    public ListLevelFormat ListLevelFormat => GetListLevelFormat(ListLevelNumber);

    protected override DocumentModel DocumentCore => provider.Item.Document;

    public ListFormat()
        : this(new ListFormatData())
    {
    }

    internal ListFormat(IListFormatProvider provider)
    {
        this.provider = provider;
    }

    internal ListLevelFormat GetListLevelFormat(int index)
    {
        // Returns null when no list instance is set.
        return StyleInstance?.ListLevelFormats[index];
    }

    internal void SetOwner(IListFormatProvider parent)
    {
        Format.SetOwner<ListFormatData, IListFormatProvider>(parent, ref provider);
    }

    public ListFormat Clone()
    {
        // The copy is detached from any document.
        ListFormatData listFormatData = provider.Item.Clone();
        listFormatData.Document = null;
        return new ListFormat(listFormatData);
    }

    public override void ClearFormatting()
    {
        // Dropping the item clears all list formatting of the owner.
        provider.Item = null;
    }

    public override string ToString()
    {
        return string.Format(CultureInfo.InvariantCulture, "ListLevelNumber = {0}, Style = {1}", ListLevelNumber, Style);
    }

    public override bool Equals(object obj)
    {
        return this == obj as ListFormat;
    }

    public override int GetHashCode()
    {
        return provider.GetHashCode();
    }

    public static bool operator ==(ListFormat first, ListFormat second)
    {
        if ((object)first == second)
        {
            return true;
        }
        if ((object)first != null && (object)second != null)
        {
            // Two formats are equal only when they wrap the same provider, which matches
            // GetHashCode.
            return first.provider == second.provider;
        }
        return false;
    }

    public static bool operator !=(ListFormat first, ListFormat second)
    {
        return !(first == second);
    }
}
