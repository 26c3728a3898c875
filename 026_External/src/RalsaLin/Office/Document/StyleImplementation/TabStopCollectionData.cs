using External.Office.Common;
using System;
using System.Collections.ObjectModel;

namespace RalsaLin.Office.Document.StyleImplementation {
  internal sealed partial class TabStopCollectionData : ReadOnlyCollection<TabStop> {
    public static readonly TabStopCollectionData Empty = new TabStopCollectionData(new TabStop[0]);

    /// <summary>
    /// Sets the specified TabStop at the specified index
    /// </summary>
    /// <param name="index">index to set the value</param>
    /// <param name="item">value to set</param>
    /// <returns>new data-collection with the modifications</returns>
    public TabStopCollectionData Insert(int index, TabStop item) {
      TabStop[] items = new TabStop[this.Count + 1];
      int j = 0;
      for (int i = 0; i < this.Count; i++) {
        if (i == index) {
          items[j] = item;
          j++;
        }
        items[j] = this[i];
        j++;
      }
      if (j < items.Length)
        items[j] = item;
      return new TabStopCollectionData(items);
    }

    /// <summary>
    /// Sets the specified TabStop at the specified index
    /// </summary>
    /// <param name="index">index to set the value</param>
    /// <param name="item">value to set</param>
    /// <returns>new data-collection with the modifications</returns>
    public TabStopCollectionData Set(int index, TabStop item) {
      TabStop[] items = new TabStop[this.Count];
      for (int i = 0; i < this.Count; i++) {
        if (i == index)
          items[i] = item;
        else
          items[i] = this[i];
      }
      return new TabStopCollectionData(items);
    }

    /// <summary>
    /// Removes the specified TabStop at the specified index
    /// </summary>
    /// <param name="index">index of the object to remove</param>
    /// <returns>new data-collection with the modifications</returns>
    public TabStopCollectionData RemoveAt(int index) {
      TabStop[] items = new TabStop[this.Count - 1];
      int j = 0;
      for (int i = 0; i < this.Count; i++) {
        if (i == index)
          continue;
        items[j] = this[i];
        j++;
      }
      return new TabStopCollectionData(items);
    }

    public bool Equals(TabStopCollectionData other) {
      if ((object)other == null)
        return false;
      if (other.Count != this.Count)
        return false;
      for (int i = 0; i < this.Count; i++)
        if (other[i] != this[i])
          return false;

      return true;
    }

    public override bool Equals(object obj) {
      TabStopCollectionData other = obj as TabStopCollectionData;
      return this == other;
    }
    
    public override int GetHashCode() {
      int hash = 0x983231;
      for (int i = 0; i < this.Count; i++)
        hash += this[i].GetHashCode();
      return hash;
    }

    public static bool operator == (TabStopCollectionData first, TabStopCollectionData second) {
      if ((object)first == null || (object)second == null)
        return (object)first == (object)second;
      return first.Equals(second);
    }
    
    public static bool operator != (TabStopCollectionData first, TabStopCollectionData second) {
      return (first == second) == false;
    }
  }
}
