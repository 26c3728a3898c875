namespace RalsaLin.Office.Document.Tables;

using RalsaLin.Office.Document.Utilities;
using RalsaLin.Office.Document.Utilities.DebugAssertions;
using System.Linq;
using System.Runtime.CompilerServices;

/// <summary>
/// This class represents a collection of <see cref="TableCell"/> instances.
/// </summary>
public sealed class TableCellCollection : ElementCollection<TableCell>
{
    /// <summary>
    /// This function is called whenever an element is added or removed from this collection.
    /// </summary>
    [MethodImpl(MethodImplOptions.NoInlining)]
    protected override void OnChange()
    {
    }
}
