/*
 * Represents a read-only color value: a fixed list of colorant numbers, optionally paired with a
 * pattern, exposed as an IList<double>. Create picks a subclass by colorant count and wraps the
 * result when a pattern is given. One, three and four colorants get field-backed classes; any
 * other count gets an array-backed one. Equality and hashing go through the colorant indexer and
 * PdfDoubleComparer, and subclasses add fast paths for their own type. Values flagged by IsInitial
 * are handled specially by color spaces. Only the pattern-carrying subclasses make new instances
 * when cloned.
 */
using System;
using System.Collections;
using System.Collections.Generic;
using System.Diagnostics;
using System.Linq;

using RalsaLin.Office.Pdf.Content.Patterns;
using RalsaLin.Office.Pdf.Objects;

namespace RalsaLin.Office.Pdf.Content.Colors
{
  abstract class PdfColorValue : IEquatable<PdfColorValue>, IList<double>
  {
    /// <summary>
    /// Null colorants with a pattern give a pattern-only value with no colorants. Any non-null
    /// list, even an empty one, gives an uncolored tiling value that carries both. Without a
    /// pattern the plain value is returned, and that is null for null colorants.
    /// </summary>
    internal static PdfColorValue Create(IList<double> colorants, PdfPattern pattern = null, bool useColorantsArray = false) {
      var value = Create(colorants, useColorantsArray);

      if (pattern == null) return value;

      return value != null ? (PdfColorValue)new PdfColorValueUncoloredTilingPattern(value, pattern) : new PdfColorValuePattern(pattern);
    }

    static PdfColorValue Create(IList<double> colorants, bool useColorantsArray) {
      if (colorants != null) {
        switch (colorants.Count) {
          case 1: return new PdfColorValue1(colorants[0]);
          case 3: return new PdfColorValue3(colorants[0], colorants[1], colorants[2]);
          case 4: return new PdfColorValue4(colorants[0], colorants[1], colorants[2], colorants[3]);
          // Counts 0, 2 and 5 or more land here. With useColorantsArray set, the caller's list
          // must be a double[] and is kept without copying, so the caller must not change it
          // later. Otherwise the colorants are copied into a new array.
          default: return new PdfColorValueN((useColorantsArray) ? (double[])colorants : colorants.ToArray());
        }
      }

      return null;
    }

    public abstract int ColorantCount { get; }

    public virtual PdfPattern Pattern { get { return null; } }

    /// <summary>
    /// Out-of-range indices are not checked here; each subclass decides. PdfColorValue3 returns
    /// NaN, PdfColorValueN throws from its array, and PdfColorValue1 returns its single colorant
    /// for any index.
    /// </summary>
    public double this[int colorantIndex] { get { return GetColorant(colorantIndex); } }

    [DebuggerBrowsable(DebuggerBrowsableState.Never)]
    internal virtual bool IsInitial { get { return false; } }

    protected abstract double GetColorant(int colorantIndex);

    /// <summary>
    /// Plain colorant values hold nothing tied to a document, so the base returns itself from both
    /// methods; the pattern-carrying subclasses override them.
    /// </summary>
    internal virtual PdfColorValue CloneIfNeeded(PdfDocument document) { return this; }

    internal virtual PdfColorValue Clone(PdfCloneContext context) { return this; }

    /// <summary>
    /// Joins the colorants with "; " and drops the trailing separator, so 0.1, 0.2, 0.3 prints as
    /// "0.1; 0.2; 0.3" under a culture with '.' decimals. When a pattern is present the separator
    /// is kept and "Pattern = ..." follows.
    /// </summary>
    public sealed override string ToString() {
      var test = StringBuilderCache.Acquire(16);

      for (int i = 0, l = ColorantCount; i < l; i++) {
        test.AppendFormat("{0}; ", this[i]);
      }

      if (Pattern != null)
        test.AppendFormat("Pattern = {0}", Pattern);
      else if (test.Length >= 2)
        test.Length = test.Length - 2;

      return StringBuilderCache.ReleaseAndToString(test);
    }

    #region IEquatable<PdfColorValue>

    /// <summary>
    /// Two values are equal when their counts match, their patterns are the same instance and their
    /// colorants agree under PdfDoubleComparer. The subclass type is not compared, so a
    /// PdfColorValueN with three colorants can equal a PdfColorValue3.
    /// </summary>
    public bool Equals(PdfColorValue other) {
      if (other == null) return false;

      if (ReferenceEquals(this, other)) return true;

      if (ColorantCount != other.ColorantCount) return false;

      if (!ReferenceEquals(Pattern, other.Pattern)) return false;

      return EqualColorants(other);
    }

    /// <summary>
    /// Called only after Equals has checked that the counts match, so overrides may index other up
    /// to their own count.
    /// </summary>
    protected virtual bool EqualColorants(PdfColorValue other) {
      for (int i = 0, l = ColorantCount; i < l; i++) {
        if (!PdfDoubleComparer.Default.Equals(this[i], other[i])) return false;
      }

      return true;
    }

    public sealed override bool Equals(object obj) {
      var other = obj as PdfColorValue;

      if (other == null) return false;

      return Equals(other);
    }

    /// <summary>
    /// Sealed so that every subclass hashes through AddHashCodes. Overrides must add the same
    /// numbers for any values that Equals treats as equal.
    /// </summary>
    public sealed override int GetHashCode() {
      var hashCode = new HashCode();

      AddHashCodes(ref hashCode);

      return hashCode.ToHashCode();
    }

    /// <summary>
    /// Colorants are hashed in index order through PdfDoubleComparer, the same comparison Equals
    /// uses. The pattern's hash is added last, and only when a pattern is present.
    /// </summary>
    public virtual void AddHashCodes(ref HashCode hashCode) {
      for (int i = 0, l = ColorantCount; i < l; i++) {
        hashCode.Add(PdfDoubleComparer.Default.GetHashCode(this[i]));
      }

      if (Pattern != null) hashCode.Add(Pattern.GetHashCode());
    }

    #endregion

    #region IEnumerable<double>

    /// <summary>
    /// Returns the struct enumerator, so foreach over a PdfColorValue does not box it; the
    /// interface versions below do box it.
    /// </summary>
    public Enumerator GetEnumerator() { return new Enumerator(this); }

    IEnumerator<double> IEnumerable<double>.GetEnumerator() { return GetEnumerator(); }
    IEnumerator IEnumerable.GetEnumerator() { return GetEnumerator(); }
    [DebuggerBrowsable(DebuggerBrowsableState.Never)]
    bool ICollection<double>.IsReadOnly { get { return true; } }
    [DebuggerBrowsable(DebuggerBrowsableState.Never)]
    int ICollection<double>.Count { get { return ColorantCount; } }

    /// <summary>
    /// The list is read-only: this setter and every mutating member below throw
    /// NotSupportedException.
    /// </summary>
    [DebuggerBrowsable(DebuggerBrowsableState.Never)]
    double IList<double>.this[int index] {
      get { return this[index]; }
      set { throw new NotSupportedException(); }
    }

    /// <summary>
    /// Uses exact ==, not PdfDoubleComparer as Equals does. A NaN colorant is never found, because
    /// NaN never equals itself.
    /// </summary>
    int IList<double>.IndexOf(double item) {
      for (int i = 0, l = ColorantCount; i < l; i++) {
        if (this[i] == item) return i;
      }

      return -1;
    }

    bool ICollection<double>.Contains(double item) {
      for (int i = 0, l = ColorantCount; i < l; i++) {
        if (this[i] == item) return true;
      }

      return false;
    }

    /// <summary>
    /// There is no bounds check beyond the array's own, so a destination that is too short throws
    /// IndexOutOfRangeException after the earlier items have been written.
    /// </summary>
    void ICollection<double>.CopyTo(double[] array, int arrayIndex) {
      for (int i = 0, l = ColorantCount; i < l; i++) {
        array[arrayIndex + i] = this[i];
      }
    }

    void IList<double>.Insert(int index, double item) { throw new NotSupportedException(); }
    void ICollection<double>.Add(double item) { throw new NotSupportedException(); }
    void IList<double>.RemoveAt(int index) { throw new NotSupportedException(); }
    bool ICollection<double>.Remove(double item) { throw new NotSupportedException(); }

    void ICollection<double>.Clear() { throw new NotSupportedException(); }
    #endregion

    /// <summary>
    /// Walks the colorants through the indexer. index counts the items already returned, and
    /// ColorantCount + 1 marks the finished state.
    /// </summary>
    public struct Enumerator : IEnumerator<double>
    {
      [DebuggerBrowsable(DebuggerBrowsableState.Never)]
      readonly PdfColorValue value;
      [DebuggerBrowsable(DebuggerBrowsableState.Never)]
      int index;
      [DebuggerBrowsable(DebuggerBrowsableState.Never)]
      double current;

      internal Enumerator(PdfColorValue value) {
        this.value = value;
        index = 0;
        // Current reads NaN before the first MoveNext and after the end.
        current = double.NaN;
      }

      public double Current { get { return current; } }


      public bool MoveNext() {
        // The unsigned cast folds a negative index into the same single comparison.
        if (unchecked((uint)index < (uint)value.ColorantCount)) {
          current = value[index];
          index++;
          return true;
        }

        return MoveNextRare();
      }

      bool MoveNextRare() {
        // Parking index past the count keeps later MoveNext calls returning false and lets
        // IEnumerator.Current detect the end.
        index = value.ColorantCount + 1;
        current = double.NaN;
        return false;
      }

      public void Dispose() { }

      #region IEnumerator

      [DebuggerBrowsable(DebuggerBrowsableState.Never)]
      object IEnumerator.Current {
        get {
          // Only this non-generic Current throws outside the valid range; the generic one returns
          // NaN there.
          if (index == 0 || index == value.ColorantCount + 1) throw new System.InvalidOperationException("The enumerator is positioned before the first element of the collection or after the last element.");

          return Current;
        }
      }

      void IEnumerator.Reset() {
        index = 0;
        current = double.NaN;
      }

      #endregion
    }
  }

  /// <summary>
  /// Single-colorant value whose indexer returns the colorant for any index.
  /// </summary>
  sealed class PdfColorValue1 : PdfColorValue
  {
    readonly double colorant;

    internal PdfColorValue1(double colorant) {
      this.colorant = colorant;
    }

    public override int ColorantCount { get { return 1; } }

    protected override double GetColorant(int colorantIndex) { return colorant; }

    protected override bool EqualColorants(PdfColorValue other) {
      // Reads the field directly when other is also a PdfColorValue1; otherwise it goes through
      // other's indexer.
      return PdfDoubleComparer.Default.Equals(colorant, (other as PdfColorValue1)?.colorant ?? other[0]);
    }

    public override void AddHashCodes(ref HashCode hashCode) {
      hashCode.Add(PdfDoubleComparer.Default.GetHashCode(colorant));
    }
  }

  /// <summary>
  /// Three-colorant value; indices outside 0 to 2 read NaN.
  /// </summary>
  sealed class PdfColorValue3 : PdfColorValue
  {
    readonly double colorant1;
    readonly double colorant2;
    readonly double colorant3;

    internal PdfColorValue3(double colorant1, double colorant2, double colorant3) {
      this.colorant1 = colorant1;
      this.colorant2 = colorant2;
      this.colorant3 = colorant3;
    }

    public override int ColorantCount { get { return 3; } }

    protected override double GetColorant(int colorantIndex) {
      switch (colorantIndex) {
        case 0: return colorant1;
        case 1: return colorant2;
        case 2: return colorant3;
        default: return double.NaN;
      }
    }

    /// <summary>
    /// Reads fields directly when other is a PdfColorValue3, otherwise compares through other's
    /// indexer. The counts are already known to be 3.
    /// </summary>
    protected override bool EqualColorants(PdfColorValue other) {
      var other3 = other as PdfColorValue3;

      if (other3 != null) {
        return
          PdfDoubleComparer.Default.Equals(colorant1, other3.colorant1) &&
          PdfDoubleComparer.Default.Equals(colorant2, other3.colorant2) &&
          PdfDoubleComparer.Default.Equals(colorant3, other3.colorant3);
      }

      return PdfDoubleComparer.Default.Equals(colorant1, other[0]) &&
             PdfDoubleComparer.Default.Equals(colorant2, other[1]) &&
             PdfDoubleComparer.Default.Equals(colorant3, other[2]);
    }

    public override void AddHashCodes(ref HashCode hashCode) {
      hashCode.Add(PdfDoubleComparer.Default.GetHashCode(colorant1));
      hashCode.Add(PdfDoubleComparer.Default.GetHashCode(colorant2));
      hashCode.Add(PdfDoubleComparer.Default.GetHashCode(colorant3));
    }
  }

  /// <summary>
  /// Four-colorant value with the same fast paths and NaN default as PdfColorValue3.
  /// </summary>
  sealed class PdfColorValue4 : PdfColorValue
  {
    readonly double colorant1;
    readonly double colorant2;
    readonly double colorant3;
    readonly double colorant4;

    internal PdfColorValue4(double colorant1, double colorant2, double colorant3, double colorant4) {
      this.colorant1 = colorant1;
      this.colorant2 = colorant2;
      this.colorant3 = colorant3;
      this.colorant4 = colorant4;
    }

    public override int ColorantCount { get { return 4; } }

    protected override double GetColorant(int colorantIndex) {
      switch (colorantIndex) {
        case 0: return colorant1;
        case 1: return colorant2;
        case 2: return colorant3;
        case 3: return colorant4;
        default: return double.NaN;
      }
    }

    protected override bool EqualColorants(PdfColorValue other) {
      var other4 = other as PdfColorValue4;

      if (other4 != null) {
        return
          PdfDoubleComparer.Default.Equals(colorant1, other4.colorant1) &&
          PdfDoubleComparer.Default.Equals(colorant2, other4.colorant2) &&
          PdfDoubleComparer.Default.Equals(colorant3, other4.colorant3) &&
          PdfDoubleComparer.Default.Equals(colorant4, other4.colorant4);
      }

      return PdfDoubleComparer.Default.Equals(colorant1, other[0]) &&
             PdfDoubleComparer.Default.Equals(colorant2, other[1]) &&
             PdfDoubleComparer.Default.Equals(colorant3, other[2]) &&
             PdfDoubleComparer.Default.Equals(colorant4, other[3]);
    }

    public override void AddHashCodes(ref HashCode hashCode) {
      hashCode.Add(PdfDoubleComparer.Default.GetHashCode(colorant1));
      hashCode.Add(PdfDoubleComparer.Default.GetHashCode(colorant2));
      hashCode.Add(PdfDoubleComparer.Default.GetHashCode(colorant3));
      hashCode.Add(PdfDoubleComparer.Default.GetHashCode(colorant4));
    }
  }

  /// <summary>
  /// Initial value that returns one number for every index. The shared instances cover 0, 1, 3 and
  /// 4 colorants at 0, and one colorant at 1. The internal constructor can build other
  /// combinations.
  /// </summary>
  sealed class PdfColorValueInitial : PdfColorValue
  {
    [DebuggerBrowsable(DebuggerBrowsableState.Never)]
    internal static readonly PdfColorValueInitial Colorants0 = new PdfColorValueInitial();
    [DebuggerBrowsable(DebuggerBrowsableState.Never)]
    internal static readonly PdfColorValueInitial Colorants1 = new PdfColorValueInitial(1);
    [DebuggerBrowsable(DebuggerBrowsableState.Never)]
    internal static readonly PdfColorValueInitial Colorants3 = new PdfColorValueInitial(3);
    [DebuggerBrowsable(DebuggerBrowsableState.Never)]
    internal static readonly PdfColorValueInitial Colorants4 = new PdfColorValueInitial(4);
    [DebuggerBrowsable(DebuggerBrowsableState.Never)]
    internal static readonly PdfColorValueInitial Tints1 = new PdfColorValueInitial(1, 1);

    [DebuggerBrowsable(DebuggerBrowsableState.Never)]
    readonly int colorantCount;
    [DebuggerBrowsable(DebuggerBrowsableState.Never)]
    readonly double value;

    /// <summary>
    /// Leaves both fields at their defaults: no colorants and a value of 0.
    /// </summary>
    PdfColorValueInitial() { }

    PdfColorValueInitial(int colorantCount) : this(colorantCount, 0) { }

    internal PdfColorValueInitial(int colorantCount, double value) {
      this.colorantCount = colorantCount;
      this.value = value;
    }

    public override int ColorantCount { get { return colorantCount; } }

    internal override bool IsInitial { get { return true; } }

    protected override double GetColorant(int colorantIndex) { return value; }

    /// <summary>
    /// The counts are already equal here. Against another initial value only the stored numbers are
    /// compared. Against an ordinary value, each of other's colorants must match the stored number
    /// under PdfDoubleComparer, so Colorants3 equals a PdfColorValue3 of 0, 0, 0.
    /// </summary>
    protected override bool EqualColorants(PdfColorValue other) {
      var initial = other as PdfColorValueInitial;

      if (initial != null) {
        return this.value == initial.value; // must be identical
      }

      for (int i = 0; i < colorantCount; i++) {
        if (!PdfDoubleComparer.Default.Equals(this.value, other[i])) return false;
      }

      return true;
    }

    public override void AddHashCodes(ref HashCode hashCode) {
      for (int i = 0; i < colorantCount; i++) {
        // Hashes through PdfDoubleComparer, so an initial value that equals an ordinary value
        // under PdfDoubleComparer hashes the same.
        hashCode.Add(PdfDoubleComparer.Default.GetHashCode(this.value));
      }
    }
  }

  /// <summary>
  /// Array-backed value for counts other than 1, 3 and 4. It relies on the base equality and
  /// hashing, and indexing past the end throws from the array.
  /// </summary>
  sealed class PdfColorValueN : PdfColorValue
  {
    readonly double[] colorants;

    internal PdfColorValueN(double[] colorants) {
      this.colorants = colorants;
    }

    public override int ColorantCount { get { return colorants.Length; } }

    protected override double GetColorant(int colorantIndex) { return colorants[colorantIndex]; }
  }

  /// <summary>
  /// Pattern-only value with no colorants; its indexer reads NaN.
  /// </summary>
  sealed class PdfColorValuePattern : PdfColorValue
  {
    readonly PdfPattern pattern;

    internal PdfColorValuePattern(PdfPattern pattern) {
      this.pattern = pattern;
    }

    public override PdfPattern Pattern { get { return pattern; } }

    public override int ColorantCount { get { return 0; } }

    protected override double GetColorant(int colorantIndex) { return double.NaN; }

    /// <summary>
    /// Keeps this instance when the pattern needs no clone for document, and wraps the clone
    /// otherwise.
    /// </summary>
    internal override PdfColorValue CloneIfNeeded(PdfDocument document) {
      var test = pattern.CloneIfNeeded(document);

      return ReferenceEquals(test, pattern) ? this : new PdfColorValuePattern(test);
    }

    /// <summary>
    /// Always builds a new value around the pattern cloned within context.
    /// </summary>
    internal override PdfColorValue Clone(PdfCloneContext context) {
      var test = pattern.Clone(context);

      return new PdfColorValuePattern(test);
    }
  }

  /// <summary>
  /// Pairs a pattern with an inner colorant value. The colorant count and indexer come from the
  /// inner value, which both clone methods share rather than clone.
  /// </summary>
  sealed class PdfColorValueUncoloredTilingPattern : PdfColorValue
  {
    readonly PdfColorValue colorants;
    readonly PdfPattern pattern;

    internal PdfColorValueUncoloredTilingPattern(PdfColorValue colorants, PdfPattern pattern) {
      this.colorants = colorants;
      this.pattern = pattern;
    }

    public override PdfPattern Pattern { get { return pattern; } }

    public override int ColorantCount { get { return colorants.ColorantCount; } }

    protected override double GetColorant(int colorantIndex) { return colorants[colorantIndex]; }

    internal override PdfColorValue CloneIfNeeded(PdfDocument document) {
      var test = pattern.CloneIfNeeded(document);

      return ReferenceEquals(test, pattern) ? this : new PdfColorValueUncoloredTilingPattern(colorants, test);
    }

    internal override PdfColorValue Clone(PdfCloneContext context) {
      var test = pattern.Clone(context);

      return new PdfColorValueUncoloredTilingPattern(colorants, test);
    }
  }
}
