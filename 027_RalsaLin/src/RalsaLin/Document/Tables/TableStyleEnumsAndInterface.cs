/*
 * Declares the table regions a style can format, bit flags for which of those regions are turned
 * on, and a provider that resolves a style value for a particular row or cell under those flags.
 */
using System;
using RalsaLin.Document.StyleImplementation;
using RalsaLin.Document.Utilities;
using RalsaLin.Document.Utilities.Flyweight;
using RalsaLin.Document.WordML;

namespace RalsaLin.Document.Tables
{
    public enum TableStyleFormatType
    {
        WholeTable,
        OddBandedRows,
        EvenBandedRows,
        OddBandedColumns,
        EvenBandedColumns,
        FirstColumn,
        LastColumn,
        FirstRow,
        LastRow,
        TopLeftCell,
        TopRightCell,
        BottomLeftCell,
        BottomRightCell,
    }

    /// <summary>
    /// All ORs the six single-bit options into 0x3F, so All &amp; ~LastRow clears only the last-row
    /// bit and leaves 0x3D.
    /// </summary>
    [Flags]
    public enum TableStyleOptions
    {
        None = 0,
        FirstRow = 1 << 0,
        LastRow = 1 << 1,
        FirstColumn = 1 << 2,
        LastColumn = 1 << 3,
        BandedRows = 1 << 4,
        BandedColumns = 1 << 5,
        All = FirstRow | LastRow | FirstColumn | LastColumn | BandedRows | BandedColumns,
    }
}

namespace RalsaLin.Document.StyleImplementation
{
    internal interface ITableStyleFormatProvider<T> : IFormatProvider<T>, IResolver<T>, IFlyweightProvider<T>
        where T : FormatData<T>
    {
        /// <summary>
        /// Unlike the inherited TryResolve, this overload also receives the enabled options and the
        /// row or cell being styled.
        /// </summary>
        bool TryResolve<U>(Tables.TableStyleOptions styleOptions, Element tableRowOrCell, Func<T, U> resolverFunc, out U value);
    }
}
