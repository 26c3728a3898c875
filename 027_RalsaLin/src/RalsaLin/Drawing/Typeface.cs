/*
 * Declares equatable contracts for a font family, a glyph typeface and a typeface. Each reports
 * whether it is canonical and carries a link to its canonical form. The underscore-prefixed
 * members are hidden from the debugger, and apart from the identifiers they are settable.
 */
using System;
using System.Diagnostics;
using System.Windows.Media;
using System.Windows.Media.TextFormatting;
using RalsaLin.Document.Utilities;
using RalsaLin.Document.Utilities.Flyweight;
using RalsaLin.Drawing.Text;

namespace RalsaLin.Drawing
{
    internal interface IFontFamily : IEquatable<IFontFamily>
    {
        /// <summary>
        /// _id returns by reference, so callers can read or change the identifier in place, whereas
        /// the glyph typeface's _id returns a copy.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        ref FontFamilyIdentifier _id { get; }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        CanonicalFontFamily _canonical { get; set; }

        /// <summary>
        /// A separate null flag sits beside _canonical here and in ITypeface; IGlyphTypeface has no
        /// such flag.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        bool _canonicalIsNull { get; set; }
        bool IsCanonical { get; }
    }

    internal interface IGlyphTypeface : IEquatable<IGlyphTypeface>
    {
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        GlyphTypefaceIdentifier _id { get; }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        CanonicalGlyphTypeface _canonical { get; set; }
        bool IsCanonical { get; }
    }

    internal interface ITypeface : IEquatable<ITypeface>
    {
        IFontFamily FontFamily { get; }
        TypefaceAxes Axes { get; }
        IFontFamily FallbackFontFamily { get; }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        CanonicalTypeface _canonical { get; set; }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        bool _canonicalIsNull { get; set; }
        bool IsCanonical { get; }
    }
}
