namespace RalsaLin.Office.Document.StyleImplementation
{
    using System.Collections.Immutable;
    using System.Drawing;
    using RalsaLin.Office.Drawing;
    using RalsaLin.Office.Document.Internal;
    using RalsaLin.Office.Document.Utilities.Flyweight;
    using RalsaLin.Office.Utilities;

    internal interface IBackgroundColorElement
    {
        Color BackgroundColor { get; }
    }

    /// <summary>
    /// Resolves the correct font family for a font object.
    /// That is, whether a font attribute should be "ascii", "eastAsia", or "cs"
    /// and the runfonts provided by a <see cref="CharacterFormatProvider"/> object.
    /// </summary>
    internal interface IFontsDataProvider
    {
        /// <summary>
        /// Provider is typed as object, so callers must cast it to the concrete provider type they
        /// expect.
        /// </summary>
        object Provider { get; }
        FontHint ResolveHint();
        /// <summary>
        /// The getter picks which name to read from the resolved FontsData, so one method serves
        /// the ascii, eastAsia and cs slots alike.
        /// </summary>
        string Resolve(System.Func<FontsData, string> fontNameGetter);
        /// <summary>
        /// fontsDataSetter receives the current FontsData and returns the value to store in its
        /// place.
        /// </summary>
        void Set(System.Func<FontsData, FontsData> fontsDataSetter);
    }

    /// <summary>
    /// T is the formatting data type that resolverFunc reads. As with other Try methods, ignore
    /// value when TryResolve returns false.
    /// </summary>
    internal interface IResolver<T>
    {
        /// <summary>
        /// Resolves an element style or direct formatting property.
        /// </summary>
        /// <typeparam name="U">The type of the property to resolve.</typeparam>
        /// <param name="resolverFunc">A function to retrieve the value from the result of the resolution.</param>
        /// <param name="value">The output value.</param>
        /// <returns>Whether the value was resolved.</returns>
        bool TryResolve<U>(System.Func<T, U> resolverFunc, out U value);
    }

    /// <summary>
    /// Resolves a formatting stored in a list definition element.
    /// </summary>
    internal interface IListFormatProvider : IFormatProvider<ListFormatData>, IResolver<ListFormatData>, IFlyweightProvider<ListFormatData>
    {
        /// <summary>
        /// The number for the list's level (zero-indexed). 
        /// 
        /// If 0, level 1 will be used;
        /// if 1, level 2 will be used;
        /// etc.
        /// </summary>
        int ListLevelNumber { get; set; }
    }

    /// <summary>
    /// Resolves the formatting of a list's level based on properties 
    /// set in a list definition element and numbering element.
    /// </summary>
    internal interface IListLevelFormatProvider : IFormatProvider<ListLevelFormatData>, IResolver<ListLevelFormatData>, IFlyweightProvider<ListLevelFormatData>
    {
        object Key { get; }
        int Level { get; }

        /// <summary>
        /// Overrides the <see cref="ListLevelFormatData.Start"/> value defined in a new list format provider.
        /// </summary>
        int? Start { get; set; }

        /// <summary>
        /// A start override defined in the numbering element of a list.
        /// </summary>
        int? StartOverride { get; }

        /// <summary>
        /// The paragraph and character formatting attached to this list level, each resolved
        /// through its own provider.
        /// </summary>
        IFormatProvider<ParagraphFormatData> ParagraphFormatProvider { get; }
        IFormatProvider<CharacterFormatData> CharacterFormatProvider { get; }
    }

    /// <summary>
    /// Resolves a settable element's style and formatting.
    /// </summary>
    /// <typeparam name="T">The element's formatting type.</typeparam>
    internal interface ITableStyleFormatProvider<T> : IFormatProvider<T>, IResolver<T>, IFlyweightProvider<T>
        where T : FormatData<T>
    {
        /// <inheritdoc cref="IResolver{T}"/>
        /// <param name="styleOptions">The table's style options.</param>
        /// <param name="tableRowOrCell">Whether the element is a <see cref="TableRow"/> or <see cref="TableCell"/></param>
        /// <returns>Whether the value was resolved.</returns>
        bool TryResolve<U>(Tables.TableStyleOptions styleOptions, Element tableRowOrCell, System.Func<T, U> resolverFunc, out U value);
    }

    internal interface IListLevelFormatCollectionProvider
    {
        /// <summary>
        /// Returns the format provider for one list level, looked up by level index.
        /// </summary>
        IListLevelFormatProvider this[int index] { get; }
    }

    /// <summary>
    /// Byte-backed. Default is zero, so an unset hint compares equal to Default.
    /// </summary>
    internal enum FontHint : byte
    {
        Default,
        EastAsia,
        ComplexScript
    }
}
