using System;
using System.Collections.Generic;
using System.Diagnostics;
using RalsaLin.Pdf.Objects;

namespace RalsaLin.Pdf.Portfolios {
  /// <summary>
  /// Represents the sort level for the <see cref="PdfPortfolio"/> instances.
  /// </summary>
  internal readonly struct PdfPortfolioSortLevel : IEquatable<PdfPortfolioSortLevel> {

    /// <summary>
    /// Gets the field key per which the ordering is to be performed.
    /// </summary>
    /// <value>The field key per which the ordering is to be performed.</value>
    public PdfName FieldKey { get; }

    /// <summary>
    /// Gets a value indicating whether this instance is an ascending order.
    /// </summary>
    /// <value>
    /// <see langword="true"/> if this instance is an ascending order; <see langword="false"/> if it is a
    /// descending order.
    /// </value>
    public bool Ascending { get; }

    /// <summary>
    /// Initializes the <see cref="PdfPortfolioSortLevel"/> instance with the specified field key per which the
    /// ordering is to be performed and the sorting direction.
    /// </summary>
    /// <param name="fieldKey">The field key per which the ordering is to be performed.</param>
    /// <param name="ascending">If <see langword="false" />, sorts in descending order.
    /// <br/>If <see langword="true"/>, sorts in ascending order (the default).
    /// </param>
    public PdfPortfolioSortLevel(PdfName fieldKey, bool ascending = true) {
      // FieldKey may be null for a default instance; Equals, GetHashCode and ToString allow for
      // that.
      FieldKey = fieldKey;
      Ascending = ascending;
    }

    #region Equality

    /// <summary>
    /// Indicates whether the current <see cref="PdfPortfolioSortLevel"/> instance is equal to another object of the
    /// same type.
    /// </summary>
    /// <param name="other">An <see cref="object"/> to compare with this instance.</param>
    /// <returns><see langword="true"/> if the current <see cref="PdfPortfolioSortLevel"/> is equal to the
    /// <paramref name="other"/> parameter; otherwise, <see langword="false"/>.
    /// </returns>
    public bool Equals(PdfPortfolioSortLevel other) => (FieldKey != null ? FieldKey.Equals(other.FieldKey) : other.FieldKey == null) &&
                                                       Ascending == other.Ascending;
    /// <summary>
    /// Indicates whether the current <see cref="PdfPortfolioSortLevel"/> instance is equal to a specified object.
    /// </summary>
    /// <param name="obj">An <see cref="object"/> to compare with this instance.</param>
    /// <returns><see langword="true"/> if the current <see cref="PdfPortfolioSortLevel"/> is equal to the
    /// <paramref name="obj"/> parameter; otherwise, <see langword="false"/>.
    /// </returns>
    public override bool Equals(object? obj) {
      PdfPortfolioSortLevel pdfSortLevel;
      if(obj is PdfPortfolioSortLevel s) {
        pdfSortLevel = s;
      }
      else {
        return false;
      }
      return Equals(pdfSortLevel);
    }
    /// <summary>
    /// Returns a hash code for this <see cref="PdfPortfolioSortLevel"/> instance.
    /// </summary>
    /// <returns>A 32-bit signed integer hash code.</returns>
    public override int GetHashCode() => HashCode.Combine(FieldKey?.GetHashCode() ?? 0, Ascending.GetHashCode());

    /// <summary>
    /// Returns a <see cref="string"/> that represents the current <see cref="PdfPortfolioSortLevel"/> instance.
    /// </summary>
    /// <returns>A <see cref="string"/> that represents the current <see cref="PdfPortfolioSortLevel"/> instance.
    /// </returns>
    public override string ToString() => (Ascending ? "Ascending" : "Descending") + " by " + FieldKey?.ToString();

    /// <summary>
    /// Indicates whether two <see cref="PdfPortfolioSortLevel"/> instances are considered equal.
    /// </summary>
    /// <param name="first">The first <see cref="PdfPortfolioSortLevel"/> instance.</param>
    /// <param name="second">The second <see cref="PdfPortfolioSortLevel"/> instance.</param>
    /// <returns><see langword="true"/> if the values of the both instances are equal; otherwise,
    /// <see langword="false"/>.
    /// </returns>
    /// <seealso cref="Equals(PdfPortfolioSortLevel)"/>
    /// <seealso cref="PdfPortfolioSortLevel.Equals(PdfPortfolioSortLevel)"/>
    public static bool operator ==(PdfPortfolioSortLevel first, PdfPortfolioSortLevel second)
      => first.Equals(second);
    /// <summary>
    /// Indicates whether two <see cref="PdfPortfolioSortLevel"/> instances are considered not equal.
    /// </summary>
    /// <param name="first">The first <see cref="PdfPortfolioSortLevel"/> instance.</param>
    /// <param name="second">The second <see cref="PdfPortfolioSortLevel"/> instance.</param>
    /// <returns><see langword="true"/> if the values of the both instances are not equal; otherwise,
    /// <see langword="false"/>.
    /// </returns>
    /// <seealso cref="Equals(PdfPortfolioSortLevel)"/>
    /// <seealso cref="PdfPortfolioSortLevel.Equals(PdfPortfolioSortLevel)"/>
    public static bool operator !=(PdfPortfolioSortLevel first, PdfPortfolioSortLevel second)
      => !(first == second);
    #endregion
  }

  /// <summary>
  /// Represents a collection of <see cref="PdfPortfolioSortLevel"/>.
  /// </summary>
  internal sealed class PdfPortfolioSortLevelCollection : PdfCollection<PdfPortfolioSortLevel> {

    /// <summary>
    /// Sort levels live in the portfolio's Sort dictionary: S holds the field keys and A the
    /// matching ascending flags, each stored as a single value when there is one entry and as an
    /// array otherwise.
    /// </summary>
    [DebuggerBrowsable(DebuggerBrowsableState.Never)]
    private readonly PdfPortfolio portfolio;
    [DebuggerBrowsable(DebuggerBrowsableState.Never)]
    private static readonly PdfDictionaryEntryInfo SortEntryInfo =
      new PdfDictionaryEntryInfo("Sort",
                                 PdfValueTypes.Dictionary,
                                 379,
                                 PdfVersion.PDF_1_0,
                                 PdfValueOptions.Optional);
    [DebuggerBrowsable(DebuggerBrowsableState.Never)]
    private static readonly PdfDictionaryEntryInfo SEntryInfo =
      new PdfDictionaryEntryInfo("S",
                                 PdfValueTypes.Name | PdfValueTypes.Array,
                                 381,
                                 PdfVersion.PDF_1_0,
                                 PdfValueOptions.Required);
    [DebuggerBrowsable(DebuggerBrowsableState.Never)]
    private static readonly PdfDictionaryEntryInfo AEntryInfo =
      new PdfDictionaryEntryInfo("A",
                                 PdfValueTypes.Boolean | PdfValueTypes.Array,
                                 381,
                                 PdfVersion.PDF_1_0,
                                 PdfValueOptions.Optional);

    /// <summary>
    /// s and a are working arrays, kept in step with the dictionary by SyncBack after every change.
    /// a is kept short: trailing true entries are dropped, because a missing flag reads as
    /// ascending.
    /// </summary>
    private PdfArray? s, a;

    internal PdfPortfolioSortLevelCollection(PdfPortfolio portfolio) : base(null) {
      this.portfolio = portfolio;
      Sync();
    }

    [DebuggerBrowsable(DebuggerBrowsableState.Never)]
    private PdfDictionary? Sort {
      get => (PdfDictionary?)this.portfolio.Dictionary[SortEntryInfo];
      set => this.portfolio.Dictionary[SortEntryInfo] = value;
    }

    /// <inheritdoc/>
    internal override PdfBasicCollection? Source => this.s;
    /// <inheritdoc/>
    internal override PdfArray Items => this.s!;

    #region Methods

    /// <summary>
    /// Tries to remove the portfolio sort level with the given field key.
    /// </summary>
    /// <param name="fieldKey">The field key.</param>
    /// <returns><see langword="true"/> in case of success; otherwise, <see langword="false"/>.</returns>
    internal bool Remove(PdfName fieldKey) {
      for (int a = 0; a < this.s!.Count; a++) {
        // Matching is by field key alone, whatever the direction.
        if (this.s[a].Direct!.Equals(fieldKey)) {
          RemoveItem(a);
          return true;
        }
      }
      return false;
    }

    /// <inheritdoc/>
    private protected override PdfPortfolioSortLevel ConvertItem(PdfBasicObject value) => throw new NotSupportedException();
    /// <inheritdoc/>
    private protected override PdfBasicObject ConvertBackItem(PdfPortfolioSortLevel item) => throw new NotSupportedException();
    /// <inheritdoc/>
    private protected override PdfPortfolioSortLevel GetItem(int index) =>
      new PdfPortfolioSortLevel((PdfName)this.s![index]!, AscendingGetItem(index));

    /// <inheritdoc/>
    private protected override void SetItem(int index, PdfPortfolioSortLevel item) {

      // A sort key must name a field already defined in the portfolio.
      if (!this.portfolio.Fields.Contains(item.FieldKey)) {
        throw new ArgumentException(Messages.Format("The '{0}' PdfPortfolioField key is not in the PDF portfolio.",
                                                    item.FieldKey), nameof(item));
      }
      this.s![index] = item.FieldKey!;
      AscendingSetItem(index, item.Ascending);
      SyncBack();
    }

    /// <inheritdoc/>
    private protected override void InsertItem(int index, PdfPortfolioSortLevel item) {

      if (!this.portfolio.Fields.Contains(item.FieldKey)) {
        throw new ArgumentException(Messages.Format("The '{0}' PdfPortfolioField key is not in the PDF portfolio.",
                                                    item.FieldKey), nameof(item));
      }

      // Both arrays are updated before SyncBack writes them, so a and s keep the same indexes.
      this.s!.Insert(index, item.FieldKey!);
      AscendingInsertItem(index, item.Ascending);
      SyncBack();
    }

    /// <inheritdoc/>
    private protected override void RemoveItem(int index) {
      this.s!.RemoveAt(index);
      AscendingRemoveItem(index);
      SyncBack();
    }

    /// <inheritdoc/>
    private protected override void ClearItems() {
      this.s!.Clear();
      this.a!.Clear();
      SyncBack();
    }

    /// <inheritdoc/>
    private protected override int IndexOfItem(PdfPortfolioSortLevel item) {
      for (int a = 0; a < this.s!.Count; a++) {
        if (this.s[a]!.Equals(item.FieldKey) && AscendingGetItem(a) == item.Ascending) {
          return a;
        }
      }
      return -1;
    }

    /// <inheritdoc/>
    private protected override bool ContainsItem(PdfPortfolioSortLevel item) => IndexOfItem(item) >= 0;

    /// <inheritdoc/>
    private protected override void CopyItemsTo(PdfPortfolioSortLevel[] array, int arrayIndex) {
      PdfCollection.VerifyCopyToArray(array, arrayIndex, this.s!.Count);
      for (int a = 0; a < this.s!.Count; a++) {
        array[arrayIndex + a] = new PdfPortfolioSortLevel((PdfName)this.s[a]!.Direct!, AscendingGetItem(a));
      }
    }

    /// <summary>
    /// Returns an enumerator that iterates through a <see cref="PdfPortfolioSortLevelCollection"/>.
    /// </summary>
    /// <returns>An enumerator for the <see cref="PdfPortfolioSortLevelCollection"/>.</returns>
    public PdfPortfolioSortLevelCollection.Enumerator GetEnumerator() => new PdfPortfolioSortLevelCollection.Enumerator(this);

    /// <inheritdoc/>
    private protected override IEnumerator<PdfPortfolioSortLevel> GetItemsEnumerator() => GetEnumerator();

    /// <summary>
    /// A single name under S is wrapped in a new one-element array. An array found under S is used
    /// as is, so changes to s change the document's array directly.
    /// </summary>
    private void Sync() {

      var sort = Sort;
      if (sort == null) {
        this.s = PdfArray.Create();
        this.a = PdfArray.Create();
        return;
      }
      var sValue = sort[SEntryInfo]!;
      switch (sValue.ObjectType) {
        case PdfBasicObjectType.Name:
          this.s = PdfArray.Create(1);
          this.s.Add(sValue);
          break;
        case PdfBasicObjectType.Array:
          this.s = (PdfArray)sValue;
          break;
        default:
          this.s = PdfArray.Create();
          break;
      }

      // With no A entry, every level reads as ascending.
      var aValue = sort[AEntryInfo];
      if (aValue == null) {
        this.a = PdfArray.Create();
        return;
      }
      switch (aValue.ObjectType) {
        case PdfBasicObjectType.Boolean:
          this.a = PdfArray.Create(1);
          // A single true adds nothing, because ascending is the default; only false is stored.
          if (aValue == PdfBoolean.False) {
            this.a.Add(aValue);
          }
          break;
        case PdfBasicObjectType.Array:
          this.a = (PdfArray)aValue;
          // An A array longer than S is cut to S's length. It is cloned first so the document's
          // array is left unchanged until SyncBack writes it.
          if (this.a.Count > this.s.Count) {
            this.a = this.a.Clone(true);
            while (this.a.Count > this.s.Count) {
              this.a.RemoveAt(this.a.Count - 1);
            }
          }
          // Trailing true entries are removed, and the array is cloned first if it is still the
          // document's own. For example [false, true, true] becomes [false].
          if (this.a.Count > 0 && this.a[this.a.Count - 1]!.Direct == PdfBoolean.True) {
            if (this.a == aValue) {
              this.a = (PdfArray)this.a.Clone(true);
            }
            while (this.a.Count > 0) {
              this.a.RemoveAt(this.a.Count - 1);
              if (this.a.Count > 0 && this.a[this.a.Count - 1]!.Direct != PdfBoolean.True) {
                break;
              }
            }
          }
          break;
        default:
          this.a = PdfArray.Create();
          break;
      }
    }
    /// <summary>
    /// Writes s and a back into the Sort dictionary. One-entry arrays are stored as their single
    /// value, an empty a removes A, and an empty s removes Sort altogether. Entries are only
    /// written when they differ from what is already stored.
    /// </summary>
    private void SyncBack() {

      var dict = Sort;

      if (this.s!.Count == 0) {
        if (dict != null) {
          dict.Remove(SEntryInfo.Key);
          dict.Remove(AEntryInfo.Key);
          Sort = null;
        }
      }
      else {
        if (dict == null) {
          Sort = dict = PdfDictionary.Create(1);
          // A new dictionary gets the working arrays themselves, so later edits reach the document
          // without another copy.
          dict[SEntryInfo] = (this.s.Count == 1) ? this.s[0] : this.s;
          if (this.a!.Count > 0) {
            dict[AEntryInfo] = (this.a.Count == 1) ? this.a[0] : this.a;
          }
        }
        else {
          var sValue = dict[SEntryInfo];
          if (this.s.Count == 1) {
            if (sValue != this.s[0]) {
              dict[SEntryInfo] = this.s[0];
            }
          }
          else {
            if (sValue != this.s) {
              dict[SEntryInfo] = this.s;
            }
          }

          var aValue = dict[AEntryInfo];
          if (this.a!.Count == 0) {
            if (aValue != null) {
              dict.Remove(AEntryInfo.Key);
            }
          }
          else if (this.a.Count == 1) {
            if (aValue != this.a[0]) {
              dict[AEntryInfo] = this.a[0];
            }
          }
          else {
            if (aValue != this.a) {
              dict[AEntryInfo] = this.a;
            }
          }
        }
      }
    }

    #region Ascending management

    /// <summary>
    /// An index past the end of a counts as ascending, which is why a may be shorter than s.
    /// </summary>
    private bool AscendingGetItem(int index)
      => index >= this.a!.Count ? true : ((PdfBoolean)this.a[index]!.Direct!).Value;
    private void AscendingSetItem(int index, bool value) {
      if (index < this.a!.Count) {
        // Setting the last stored flag to true removes it along with any true entries before it.
        // For example [false, false, true, false] with index 3 set to true becomes [false, false].
        if (value && index == this.a.Count - 1) {
          this.a.RemoveAt(this.a.Count - 1);
          while (this.a.Count > 0 && this.a[this.a.Count - 1] == PdfBoolean.True) {
            this.a.RemoveAt(this.a.Count - 1);
          }
        }
        else {
          this.a[index] = PdfBoolean.Create(value);
        }
      } else if (!value) {
        // Setting false past the end first pads with true, so the false lands at the right index.
        // For example a=[false] with index 3 set to false gives [false, true, true, false].
        while (index > this.a.Count) {
          this.a.Add(PdfBoolean.True);
        }
        this.a.Add(PdfBoolean.False);
      }
    }
    private void AscendingInsertItem(int index, bool value) {
      if (index <= this.a!.Count) {
        // Adding true right at the end of a changes nothing, because missing entries already read
        // as ascending.
        if (value && index == this.a.Count) {
          return;
        }
        // An insert inside a shifts the later flags to follow their keys in s.
        this.a.Insert(index, PdfBoolean.Create(value));
      }
      else if (!value) {
        while (index > this.a.Count) {
          this.a.Add(PdfBoolean.True);
        }
        this.a.Add(PdfBoolean.False);
      }
    }
    private void AscendingRemoveItem(int index) {
      if (index < this.a!.Count) {
        this.a.RemoveAt(index);
        // After a removal, trailing true entries are trimmed so a keeps its short form.
        while (this.a.Count > 0 && this.a[this.a.Count - 1] == PdfBoolean.True) {
          this.a.RemoveAt(this.a.Count - 1);
        }
      }
    }
    #endregion

    #endregion

    #region Nested types

    /// <summary>
    /// Enumerates the elements of a <see cref="PdfPortfolioSortLevelCollection"/>.
    /// </summary>
    public struct Enumerator : IEnumerator<PdfPortfolioSortLevel> {

      [DebuggerBrowsable(DebuggerBrowsableState.Never)]
      private readonly PdfPortfolioSortLevelCollection collection;
      [DebuggerBrowsable(DebuggerBrowsableState.Never)]
      private PdfArray.Enumerator sEnumerator;
      [DebuggerBrowsable(DebuggerBrowsableState.Never)]
      private int index;

      internal Enumerator(PdfPortfolioSortLevelCollection collection) {
        this.collection = collection;
        // Flags are read by index through AscendingGetItem, so only s needs its own enumerator.
        this.sEnumerator = collection.s!.GetEnumerator();
        this.index = -1;
      }

      /// <summary>
      /// Gets the element in the collection at the current position of the enumerator.
      /// </summary>
      /// <value>The element in the collection at the current position of the enumerator.</value>
      public PdfPortfolioSortLevel Current => new PdfPortfolioSortLevel((PdfName)this.sEnumerator.Current.Direct!,
                                                                        this.collection.AscendingGetItem(this.index));

      /// <summary>
      /// Advances the enumerator to the next element of the collection.
      /// </summary>
      /// <returns><see langword="true"/> if the enumerator was successfully advanced to the next
      /// element; <see langword="false"/> if the enumerator has passed the end of the collection.</returns>
      public bool MoveNext() {
        if (this.sEnumerator.MoveNext()) {
          ++this.index;
          return true;
        }
        return false;
      }
      /// <inheritdoc/>
      public void Dispose() { }

      [DebuggerBrowsable(DebuggerBrowsableState.Never)]
      object System.Collections.IEnumerator.Current =>
        new PdfPortfolioSortLevel((PdfName)((PdfBasicObject)((System.Collections.IEnumerator)this.sEnumerator).Current).Direct!,
                                  this.collection.AscendingGetItem(this.index));
      /// <inheritdoc/>
      void System.Collections.IEnumerator.Reset() {
        ((System.Collections.IEnumerator)this.sEnumerator).Reset();
        this.index = -1;
      }
    }

    #endregion
  }
}
