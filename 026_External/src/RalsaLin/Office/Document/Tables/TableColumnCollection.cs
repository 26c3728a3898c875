/*
 * Keeps an ordered list of table columns that never holds null entries. Add and Insert pass
 * through InsertItem, and index assignment passes through SetItem, so both null checks run before
 * the base Collection stores anything. Clone builds a new collection of cloned columns, so editing
 * the copy's widths leaves this collection untouched.
 */
#region Using
using System.Collections.Generic;
using System.Collections.ObjectModel;
#endregion


namespace RalsaLin.Office.Document.Tables
{
  public sealed class TableColumnCollection : Collection<TableColumn>
  {
    #region Constructors
    public TableColumnCollection()
    {
    }
    public TableColumnCollection(params TableColumn[] columns)
    {
      // Every element goes through the same insert path, so a null entry in the array fails the
      // null check in InsertItem.
      this.AddRange(columns);
    }
    #endregion
    #region Protected methods
    protected override void InsertItem(int index, TableColumn item)
    {
      Guard.ArgumentNotNull(item, "item");
      base.InsertItem(index, item);
    }
    protected override void SetItem(int index, TableColumn item)
    {
      Guard.ArgumentNotNull(item, "item");
      base.SetItem(index, item);
    }
    #endregion
    internal TableColumnCollection Clone()
    {
      TableColumnCollection result = new TableColumnCollection();
      // Each column is cloned in order, so the copy shares no TableColumn instances with the
      // source.
      foreach (TableColumn item in this)
        result.Add(item.Clone());
      return result;
    }
  }
}
