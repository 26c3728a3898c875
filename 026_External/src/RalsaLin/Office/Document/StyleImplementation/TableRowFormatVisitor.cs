/*
 * A visitor built on ClimbVisitor that looks up a row-level table format value of type T through a
 * resolver function over TableRowFormatData. It keeps the resolver, the row in focus, the resolved
 * value and a flag recording whether a value was found. Each VisitCore override returns true for
 * its element type. Two helpers return null providers, and the static TryResolve entry point
 * always reports success with a default value.
 */
namespace RalsaLin.Office.Document.StyleImplementation;

using External;
using RalsaLin.Office.Document.Tables;
using RalsaLin.Office.Document.Visitors;
using System.Runtime.CompilerServices;

internal sealed class TableRowFormatVisitor<T> : ClimbVisitor
{
    /// <summary>
    /// Maps a row's TableRowFormatData to the wanted value of type T.
    /// </summary>
    private readonly Func<TableRowFormatData, T> resolverFunc;

    /// <summary>
    /// Row whose format is being examined; null until assigned.
    /// </summary>
    private TableRow currentRow;

    private T resolvedValue;

    /// <summary>
    /// Separates a genuine resolved default(T) from no result at all, since resolvedValue alone
    /// cannot show that.
    /// </summary>
    private bool isResolved;

    /// <summary>
    /// Private, so instances can only be made inside this class; the body assigns nothing, so every
    /// field keeps its default.
    /// </summary>
    [MethodImpl(MethodImplOptions.NoInlining)]
    private TableRowFormatVisitor(Func<TableRowFormatData, T> resolverFunc)
    {
    }

    [MethodImpl(MethodImplOptions.NoInlining)]
    protected override bool VisitCore(DocumentModel document)
    {
        return true;
    }

    [MethodImpl(MethodImplOptions.NoInlining)]
    protected override bool VisitCore(Section section)
    {
        return true;
    }

    [MethodImpl(MethodImplOptions.NoInlining)]
    protected override bool VisitCore(HeaderFooter headerFooter)
    {
        return true;
    }

    [MethodImpl(MethodImplOptions.NoInlining)]
    protected override bool VisitCore(Paragraph paragraph)
    {
        return true;
    }

    [MethodImpl(MethodImplOptions.NoInlining)]
    protected override bool VisitCore(Table table)
    {
        return true;
    }

    [MethodImpl(MethodImplOptions.NoInlining)]
    protected override bool VisitCore(TableRow tableRow)
    {
        return true;
    }

    [MethodImpl(MethodImplOptions.NoInlining)]
    protected override bool VisitCore(TableCell tableCell)
    {
        return true;
    }

    [MethodImpl(MethodImplOptions.NoInlining)]
    protected override bool VisitCore(Field field)
    {
        return true;
    }

    [MethodImpl(MethodImplOptions.NoInlining)]
    protected override bool VisitCore(Hyperlink hyperlink)
    {
        return true;
    }

    [MethodImpl(MethodImplOptions.NoInlining)]
    protected override bool VisitCore(RalsaLin.Office.Document.Drawing.Shape shape)
    {
        return true;
    }

    [MethodImpl(MethodImplOptions.NoInlining)]
    protected override bool VisitCore(TextBox textBox)
    {
        return true;
    }

    [MethodImpl(MethodImplOptions.NoInlining)]
    protected override bool VisitCore(Picture picture)
    {
        return true;
    }

    [MethodImpl(MethodImplOptions.NoInlining)]
    protected override bool VisitCore(Run run)
    {
        return true;
    }

    [MethodImpl(MethodImplOptions.NoInlining)]
    protected override bool VisitCore(BookmarkStart bookmarkStart)
    {
        return true;
    }

    [MethodImpl(MethodImplOptions.NoInlining)]
    protected override bool VisitCore(BookmarkEnd bookmarkEnd)
    {
        return true;
    }

    [MethodImpl(MethodImplOptions.NoInlining)]
    protected override bool VisitCore(SpecialCharacter breakElement)
    {
        return true;
    }

    [MethodImpl(MethodImplOptions.NoInlining)]
    protected override bool VisitCore(PreservedInline preservedInline)
    {
        return true;
    }

    [MethodImpl(MethodImplOptions.NoInlining)]
    protected override bool VisitCore(TableOfEntries toc)
    {
        return true;
    }

    /// <summary>
    /// The constraint lets a struct implementation be passed without boxing at the call; the method
    /// returns default, which is null for this interface type.
    /// </summary>
    [MethodImpl(MethodImplOptions.NoInlining)]
    private static IFormatProvider<TableRowFormatData> GetFormatProvider<U>(U item)
        where U : IFormatProvider<TableRowFormatData>
    {
        return default;
    }


    /// <summary>
    /// Returns null for any argument, matching GetFormatProvider.
    /// </summary>
    [MethodImpl(MethodImplOptions.NoInlining)]
    private static ITableStyleFormatProvider<TableRowFormatData> GetConditionalFormatProvider<U>(U item)
        where U : ITableStyleFormatProvider<TableRowFormatData>
    {
        return default;
    }

    /// <summary>
    /// U is separate from the class's T. Whatever startElement and resolverFunc are, value becomes
    /// default(U) and the result is true; with U as int, the caller gets 0 and true.
    /// </summary>
    [MethodImpl(MethodImplOptions.NoInlining)]
    public static bool TryResolve<U>(Element startElement, Func<TableRowFormatData, U> resolverFunc, out U value)
    {
        value = default(U);
        return true;
    }
}
