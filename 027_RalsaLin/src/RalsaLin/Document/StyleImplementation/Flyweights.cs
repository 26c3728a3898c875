/*
 * Declares the style contracts for reaching list-level format providers by index and for reading
 * and changing font data through caller-supplied delegates. FontHint is a byte-sized category that
 * a font provider resolves.
 */
using RalsaLin.Document.Utilities.Flyweight;
using System;

namespace RalsaLin.Document.StyleImplementation
{
    internal interface IListLevelFormatCollectionProvider
    {
        IListLevelFormatProvider this[int index] { get; }
    }

    internal interface IFontsDataProvider
    {
        object Provider { get; }
        FontHint ResolveHint();
        string Resolve(Func<FontsData, string> fontNameGetter);
        void Set(Func<FontsData, FontsData> fontsDataSetter);
    }

    internal enum FontHint : byte { Default, EastAsia, ComplexScript }
}
