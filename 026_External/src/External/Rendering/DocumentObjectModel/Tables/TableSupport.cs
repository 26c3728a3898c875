namespace External.Rendering.DocumentObjectModel.Tables
{
  using System.Collections;
  using System.Collections.Generic;
  using System.Diagnostics;
  using External.Collections;
  using External.Collections.ObjectModel;
  using External.Rendering;
  using External.Rendering.DocumentObjectModel.Visitors;

  /// <summary>
  /// Represents the borders of a cell, including the diagonal borders.
  /// </summary>
  internal class CellBorders : Borders
  {
    /// <summary>
    /// Cells add the two diagonals to the four sides. The base class reads this list through
    /// SupportedTypes.
    /// </summary>
    [DebuggerBrowsable(DebuggerBrowsableState.Never)]
    private static readonly BorderType[] supportedTypes = new BorderType[]
    {
      BorderType.Left,
      BorderType.Top,
      BorderType.Right,
      BorderType.Bottom,
      BorderType.DiagonalDown,
      BorderType.DiagonalUp
    };

    private Border diagonalDown;
    private Border diagonalUp;

    /// <summary>
    /// Initializes a new CellBorders instance.
    /// </summary>
    public CellBorders()
    {
    }

    /// <summary>
    /// Gets or sets the border going from the top left to the bottom right corner.
    /// </summary>
    public virtual Border DiagonalDown
    {
      get { return this.diagonalDown; }
      set { this.diagonalDown = value; }
    }

    /// <summary>
    /// Gets or sets the border going from the bottom left to the top right corner.
    /// </summary>
    public virtual Border DiagonalUp
    {
      get { return this.diagonalUp; }
      set { this.diagonalUp = value; }
    }

    /// <summary>
    /// Gets the border types supported by cells.
    /// </summary>
    [DebuggerBrowsable(DebuggerBrowsableState.Never)]
    protected override IEnumerable<BorderType> SupportedTypes
    {
      get { return supportedTypes; }
    }

    /// <summary>
    /// Gets or sets the border of the given type.
    /// </summary>
    public override Border this[BorderType type]
    {
      get
      {
        switch (type)
        {
          case BorderType.DiagonalDown: return this.DiagonalDown;
          case BorderType.DiagonalUp: return this.DiagonalUp;
          // Types other than the two diagonals are handled by the base Borders indexer.
          default: return base[type];
        }
      }
      set
      {
        switch (type)
        {
          case BorderType.DiagonalDown:
            this.DiagonalDown = value;
            break;
          case BorderType.DiagonalUp:
            this.DiagonalUp = value;
            break;
          default:
            // Types other than the two diagonals are stored by the base Borders indexer.
            base[type] = value;
            break;
        }
      }
    }
  }

  /// <summary>
  /// Represents the format of a cell.
  /// </summary>
  [DebuggerDisplay("IsCached = {IsCached}, HashCode = {GetHashCode()}")]
  internal sealed class CellFormat : System.IEquatable<CellFormat>
  {
    #region Fields
    /// <summary>
    /// Represents an empty CellFormat (no borders, alignment, etc.).
    /// </summary>
    [DebuggerBrowsable(DebuggerBrowsableState.Never)]
    public static readonly CellFormat Empty = new CellFormat();

    [DebuggerBrowsable(DebuggerBrowsableState.Never)]
    private Border left;
    [DebuggerBrowsable(DebuggerBrowsableState.Never)]
    private Border right;
    [DebuggerBrowsable(DebuggerBrowsableState.Never)]
    private Border top;
    [DebuggerBrowsable(DebuggerBrowsableState.Never)]
    private Border bottom;
    [DebuggerBrowsable(DebuggerBrowsableState.Never)]
    private Border diagonalDown;
    [DebuggerBrowsable(DebuggerBrowsableState.Never)]
    private Border diagonalUp;
    [DebuggerBrowsable(DebuggerBrowsableState.Never)]
    private Padding? padding;
    [DebuggerBrowsable(DebuggerBrowsableState.Never)]
    private Width width;
    [DebuggerBrowsable(DebuggerBrowsableState.Never)]
    private VerticalAlignment verticalAlignment;
    [DebuggerBrowsable(DebuggerBrowsableState.Never)]
    private TextDirection textDirection;
    [DebuggerBrowsable(DebuggerBrowsableState.Never)]
    private Color background;
    [DebuggerBrowsable(DebuggerBrowsableState.Never)]
    private bool wrapText;
    [DebuggerBrowsable(DebuggerBrowsableState.Never)]
    private bool fitText;
    private bool isCached;
    #endregion

    /// <summary>
    /// Indicates whether this instance is in the CellFormatCache.
    /// </summary>
    public bool IsCached
    {
      get { return this.isCached; }
      private set { this.isCached = value; }
    }

    /// <summary>
    /// Mark the CellFormat instance as a cache instance.
    /// </summary>
    /// <param name="cellFormat">The instance to mark as cached.</param>
    public static void SetCached(CellFormat cellFormat)
    {
      // A null argument is ignored. Only this method sets the flag, and the shown code never
      // clears it.
      if (cellFormat != null)
        cellFormat.IsCached = true;
    }

    /// <summary>
    /// This constructor leaves every field at its default. Empty is built with it: null borders and
    /// width, unset padding, and false flags.
    /// </summary>
    private CellFormat()
    {
    }

    /// <summary>
    /// Initializes a new CellFormat instance that does not share anything with an existing CellFormat instance.
    /// </summary>
    public CellFormat(Border left,
      Border right,
      Border top,
      Border bottom,
      Border diagonalDown,
      Border diagonalUp,
      Padding? padding,
      Width width,
      VerticalAlignment verticalAlignment,
      TextDirection textDirection,
      Color background,
      bool wrapText,
      bool fitText)
    {
      this.left = left;
      this.right = right;
      this.top = top;
      this.bottom = bottom;
      this.diagonalDown = diagonalDown;
      this.diagonalUp = diagonalUp;
      this.padding = padding;
      this.width = width;
      this.verticalAlignment = verticalAlignment;
      this.textDirection = textDirection;
      this.background = background;
      this.wrapText = wrapText;
      this.fitText = fitText;
    }

    /// <summary>
    /// Initializes a new CellFormat instance with the non-border values of an existing CellFormat instance.
    /// </summary>
    private CellFormat(CellFormat source)
    {
      // Borders and the wrap/fit flags are not copied here; callers set them explicitly.
      this.padding = source.padding;
      // Padding is a nullable value, so the source's value is copied, including the not-set (null)
      // state.
      this.width = source.width;
      this.verticalAlignment = source.verticalAlignment;
      this.textDirection = source.textDirection;
      this.background = source.background;
    }

    /// <summary>
    /// Gets the Padding for this format. Null indicates not set (auto).
    /// </summary>
    public Padding? Padding
    {
      get { return this.padding; }
    }

    /// <summary>
    /// Gets the Width for this format.
    /// </summary>
    public Width Width
    {
      get { return this.width; }
    }

    /// <summary>
    /// Gets the VerticalAlignment for this format.
    /// </summary>
    public VerticalAlignment VerticalAlignment
    {
      get { return this.verticalAlignment; }
    }

    /// <summary>
    /// Gets the TextDirection for this format.
    /// </summary>
    public TextDirection TextDirection
    {
      get { return this.textDirection; }
    }

    /// <summary>
    /// Gets the Background for this format.
    /// </summary>
    public Color Background
    {
      get { return this.background; }
    }

    /// <summary>
    /// Indicates whether the text of this cell wraps within the cell.
    /// </summary>
    public bool WrapText
    {
      get { return this.wrapText; }
    }

    /// <summary>
    /// Indicates whether this cell shrinks text to fit the cell. When true, the other cells in the same region 
    /// must be empty, or no shrinking will occur. When shrinking cannot be done, the text stop wrapping in 
    /// order to fit.
    /// </summary>
    public bool FitText
    {
      get { return this.fitText; }
    }

    /// <summary>
    /// Gets the border of this CellFormat for the given type.
    /// </summary>
    public Border GetBorder(BorderType type)
    {
      switch (type)
      {
        case BorderType.Left: return this.left;
        case BorderType.Right: return this.right;
        case BorderType.Top: return this.top;
        case BorderType.Bottom: return this.bottom;
        case BorderType.DiagonalDown: return this.diagonalDown;
        case BorderType.DiagonalUp: return this.diagonalUp;
        default:
          // In release builds the assert does nothing, so an unsupported type returns null just
          // like a border that is not set.
          Debug.Assert(false, "Unexpected CellBorder value in CellFormat.GetBorder().");
          return null;
      }
    }

    /// <summary>
    /// Gets the border of this CellFormat for the given side.
    /// </summary>
    public Border GetBorder(Side side)
    {
      switch (side)
      {
        case Side.Left: return this.left;
        case Side.Right: return this.right;
        case Side.Top: return this.top;
        case Side.Bottom: return this.bottom;
        default:
          // The diagonals have no Side value, so they are reachable only through the BorderType
          // overload. Any other side returns null in release builds.
          Debug.Assert(false, "Unexpected Side value in CellFormat.GetBorder().");
          return null;
      }
    }

    /// <summary>
    /// Creates a new CellFormat with the given border values.
    /// </summary>
    public CellFormat SetBorders(Border leftValue,
      Border rightValue, Border topValue, Border bottomValue)
    {
      CellFormat cachedVersion = null;
      // The private copy constructor leaves the borders and the wrap and fit flags at their
      // defaults, so every field it skips must be listed in this initializer. Otherwise that value
      // silently drops to null or false. EnsureCached gets the new instance and returns the
      // instance to use, so callers must take the return value rather than keep the new object.
      // The out value is not read here.
      return CellFormatCache.EnsureCached(
        new CellFormat(this) // NOTE: See comment in private copy constructor
        {
          left = leftValue,
          right = rightValue,
          top = topValue,
          bottom = bottomValue,
          diagonalDown = this.diagonalDown,
          diagonalUp = this.diagonalUp,
          wrapText = this.wrapText,
          fitText = this.fitText
        },
        out cachedVersion);
    }

    /// <summary>
    /// Creates a new CellFormat with the given VerticalAlignment value.
    /// </summary>
    public CellFormat SetVerticalAlignment(VerticalAlignment verticalAlignmentValue)
    {
      CellFormat cachedVersion = null;
      // The copy constructor does not carry the borders or the wrap and fit flags, so they are
      // copied here one by one.
      return CellFormatCache.EnsureCached(
        new CellFormat(this) // NOTE: See comment in private copy constructor
        {
          left = this.left,
          right = this.right,
          top = this.top,
          bottom = this.bottom,
          diagonalDown = this.diagonalDown,
          diagonalUp = this.diagonalUp,
          verticalAlignment = verticalAlignmentValue,
          wrapText = this.wrapText,
          fitText = this.fitText
        },
        out cachedVersion);
    }

    /// <summary>
    /// Creates a new CellFormat with the given Background value.
    /// </summary>
    public CellFormat SetBackground(Color backgroundValue)
    {
      CellFormat cachedVersion = null;
      // The copy constructor does not carry the borders or the wrap and fit flags, so they are
      // copied here one by one.
      return CellFormatCache.EnsureCached(
        new CellFormat(this) // NOTE: See comment in private copy constructor
        {
          left = this.left,
          right = this.right,
          top = this.top,
          bottom = this.bottom,
          diagonalDown = this.diagonalDown,
          diagonalUp = this.diagonalUp,
          background = backgroundValue,
          wrapText = this.wrapText,
          fitText = this.fitText
        },
        out cachedVersion);
    }

    #region IEquatable<CellFormat> Members
    /// <summary>
    /// Checks formats for equality.
    /// </summary>
    public bool Equals(CellFormat other)
    {
      // Every field that the cache treats as part of the format must be compared here and also
      // mixed into GetHashCode, in step. A field in one but not the other lets equal formats land
      // in different hash buckets. It can also let different formats be treated as one shared
      // cached instance.
      return 
        object.ReferenceEquals(this, other) // Check for reference equality first
        || (!object.ReferenceEquals(other, null)
          && object.Equals(this.left, other.left) // Then go check everything else
          && object.Equals(this.right, other.right)
          && object.Equals(this.top, other.top)
          && object.Equals(this.bottom, other.bottom)
          && object.Equals(this.diagonalDown, other.diagonalDown)
          && object.Equals(this.diagonalUp, other.diagonalUp)
          && this.padding.Equals(other.padding)
          && object.Equals(this.width, other.width)
          && object.Equals(this.verticalAlignment, other.verticalAlignment)
          && object.Equals(this.textDirection, other.textDirection)
          && object.Equals(this.background, other.background)
          && object.Equals(this.wrapText, other.wrapText)
          && object.Equals(this.fitText, other.fitText)
      );
    }
    #endregion

    /// <summary>
    /// Checks formats for equality.
    /// </summary>
    public override bool Equals(object obj)
    {
      CellFormat cFormat = obj as CellFormat;

      if (cFormat != null)
        return Equals(cFormat);

      return false;
    }

    /// <summary>
    /// Gets the hash code for this format instance.
    /// </summary>
    public override int GetHashCode()
    {
      // Each step multiplies by 31 and adds the field's hash, so field order matters. For example,
      // with a null left border the first step gives 31 * 7 + 0 = 217. Null references contribute
      // 0. Overflow wraps around in the default unchecked context instead of throwing.
      int hash = 7;
      hash = 31 * hash + (this.left != null ? this.left.GetHashCode() : 0);
      hash = 31 * hash + (this.right != null ? this.right.GetHashCode() : 0);
      hash = 31 * hash + (this.top != null ? this.top.GetHashCode() : 0);
      hash = 31 * hash + (this.bottom != null ? this.bottom.GetHashCode() : 0);
      hash = 31 * hash + (this.diagonalDown != null ? this.diagonalDown.GetHashCode() : 0);
      hash = 31 * hash + (this.diagonalUp != null ? this.diagonalUp.GetHashCode() : 0);
      hash = 31 * hash + this.padding.GetHashCode();
      hash = 31 * hash + (this.width != null ? this.width.GetHashCode() : 0);
      hash = 31 * hash + (this.verticalAlignment != null ? this.verticalAlignment.GetHashCode() : 0);
      hash = 31 * hash + (this.textDirection != null ? this.textDirection.GetHashCode() : 0);
      hash = 31 * hash + (this.background != null ? this.background.GetHashCode() : 0);
      hash = 31 * hash + this.wrapText.GetHashCode();
      hash = 31 * hash + this.fitText.GetHashCode();
      return hash;
    }
  }

  /// <summary>
  /// Represents content of a cell.
  /// </summary>
  internal abstract class CellContent
  {
    /// <summary>
    /// A single shared instance, so every empty cell may refer to this same object.
    /// </summary>
    public static readonly CellContent Empty = new EmptyCellContent();

    /// <summary>
    /// Gets the content of the cell as a collection of DocumentObjects.
    /// </summary>
    public abstract DocumentElements Elements { get; }

    /// <summary>
    /// Indicates whether anything is in this cell.
    /// </summary>
    public abstract bool IsEmpty { get; }

    /// <summary>
    /// Gets the total height of this content.
    /// </summary>
    public abstract double Height { get; }

    /// <summary>
    /// Gets the total width of this content.
    /// </summary>
    public abstract double Width { get; }

    /// <summary>
    /// Gets whether formatting has completed and HeightMeasured and WidthMeasured are valid.
    /// If this is true for all contents, then no visitor will be passed over at all, 
    /// and the document will already have valid heights and widths.
    /// If false, the table visitor will forcibly format any contained document objects 
    /// for min/max measuring, with potentially invalid heights/widths. Once formatted,
    /// then IsFormatComplete will return true after a format visitor has passed over
    /// the entire document.
    /// </summary>
    public abstract bool IsFormatComplete { get; }

    #region Empty
    /// <summary>
    /// Represents empty content.
    /// </summary>
    private sealed class EmptyCellContent : CellContent
    {
      /// <summary>
      /// Gets the content of the cell as a collection of DocumentObjects.
      /// </summary>
      public override DocumentElements Elements
      {
        // Empty content has no element collection at all. Callers should check IsEmpty before
        // using Elements.
        get { return null; }
      }

      /// <summary>
      /// Indicates whether anything is in this cell.
      /// </summary>
      public override bool IsEmpty
      {
        get { return true; }
      }

      /// <summary>
      /// Gets the total height of this content.
      /// </summary>
      public override double Height
      {
        get { return 0; }
      }

      /// <summary>
      /// Gets the total width of this content.
      /// </summary>
      public override double Width
      {
        get { return 0; }
      }

      /// <summary>
      /// Indicates whether formatting has completed and HeightMeasured and WidthMeasured are valid.
      /// If this is true for all contents, then no visitor will be passed over at all, 
      /// and the document will already have valid heights and widths.
      /// If false, the table visitor will forcibly format any contained document objects 
      /// for min/max measuring, with potentially invalid heights/widths. Once formatted,
      /// then IsFormatComplete will return true after a format visitor has passed over
      /// the entire document.
      /// </summary>
      public override bool IsFormatComplete
      {
        get { return true; }
      }

      /// <summary>
      /// Returns a string that represents the current object.
      /// </summary>
      /// <returns>
      /// A string that represents the current object.
      /// </returns>
      public override string ToString()
      {
        return "(None)";
      }
    }
    #endregion
  }

  /// <summary>
  /// Represents content that is already formatted for layout.
  /// </summary>
  internal sealed class PreFormattedCellContent : CellContent
  {
    /// <summary>
    /// The set of elements.
    /// </summary>
    [DebuggerBrowsable(DebuggerBrowsableState.Never)]
    private readonly DocumentElements elements;

    /// <summary>
    /// Initializes a new PreFormattedCellContent instance. Assumes IsFormatComplete is true.
    /// </summary>
    public PreFormattedCellContent(DocumentElements elements)
    {
      this.elements = elements;
    }

    #region CellContent
    /// <summary>
    /// Gets the content of the cell as a collection of DocumentObjects.
    /// </summary>
    public override DocumentElements Elements
    {
      get { return this.elements; }
    }

    /// <summary>
    /// Indicates whether anything is in this cell.
    /// </summary>
    public override bool IsEmpty
    {
      get { return this.elements == null || this.elements.Count == 0; }
    }

    /// <summary>
    /// Gets the total height of this content.
    /// </summary>
    public override double Height
    {
      get { return 0; }
    }

    /// <summary>
    /// Gets the total width of this content.
    /// </summary>
    public override double Width
    {
      get { return 0; }
    }

    /// <summary>
    /// Indicates whether formatting has completed and HeightMeasured and WidthMeasured are valid.
    /// If this is true for all contents, then no visitor will be passed over at all, 
    /// and the document will already have valid heights and widths.
    /// If false, the table visitor will forcibly format any contained document objects 
    /// for min/max measuring, with potentially invalid heights/widths. Once formatted,
    /// then IsFormatComplete will return true after a format visitor has passed over
    /// the entire document.
    /// </summary>
    public override bool IsFormatComplete
    {
      get { return true; }
    }

    /// <summary>
    /// Returns a string that represents the current object.
    /// </summary>
    /// <returns>
    /// A string that represents the current object.
    /// </returns>
    public override string ToString()
    {
      return "(PreFormatted)";
    }
    #endregion
  }

  /// <summary>
  /// Represents a column of a table.
  /// </summary>
  [DebuggerDisplay("Index = {Index}, ActualWidth = {ActualWidth}")]
  internal sealed class Column
  {
    /// <summary>
    /// Cached value for IsEmpty.
    /// </summary>
    [DebuggerBrowsable(DebuggerBrowsableState.Never)]
    private bool? isEmpty; // NOTE: always clear when content added

    /// <summary>
    /// The parent Table.
    /// </summary>
    private Table table;

    /// <summary>
    /// The index of this column in the table.
    /// </summary>
    private int index;

    /// <summary>
    /// The formatting to apply for this column.
    /// </summary>
    private ColumnFormat format;

    /// <summary>
    /// Gets the parent Table.
    /// </summary>
    [DebuggerBrowsable(DebuggerBrowsableState.Never)]
    public Table Table
    {
      get { return this.table; }
      private set { this.table = value; }
    }

    /// <summary>
    /// Gets the index of the column in the table.
    /// </summary>
    [DebuggerBrowsable(DebuggerBrowsableState.Never)]
    public int Index
    {
      get { return this.index; }
      private set { this.index = value; }
    }

    /// <summary>
    /// Gets a read-only collection of the cells in this column.
    /// </summary>
    public ReadOnlyCollection<Cell> Cells
    {
      get;
      private set;
    }

    /// <summary>
    /// Gets or sets formatting options for this column.
    /// </summary>
    public ColumnFormat Format
    {
      get
      {
        // The format is created on first access, so this getter never returns null. ActualWidth
        // goes through it and therefore allocates a default format for a column that had none.
        if (this.format == null)
          this.format = new ColumnFormat();
        return this.format;
      }
      set
      {
        this.format = value;
      }
    }

    /// <summary>
    /// Initializes a new Column instance.
    /// </summary>
    private Column(Table table, int index)
    {
      this.Table = table;
      this.Index = index;
      // The collection wraps a CellCollection built for this column, and the column only exposes
      // it read-only.
      this.Cells = new ReadOnlyCollection<Cell>(new CellCollection(this));
    }

    /// <summary>
    /// Gets the calculated, actual width of this column.
    /// </summary>
    public double ActualWidth
    {
      // Reading Format here creates a default ColumnFormat when none exists, so this returns 0
      // until a width has been calculated.
      get { return this.Format.CalculatedWidth; }
    }

    /// <summary>
    /// Gets a value indicating whether there are no cells in this column.
    /// </summary>
    public bool IsEmpty
    {
      get
      {
        // The cached answer is computed once. It stays in effect until isEmpty is reset to null.
        if (!this.isEmpty.HasValue)
        {
          var format = this.format;
          // A column with an explicit width never counts as empty, even with no content. A cell
          // that is out of column counts as occupied. The field is read instead of the Format
          // property so this check does not create a ColumnFormat as a side effect. The result is
          // kept until isEmpty is cleared.
          this.isEmpty = ((format == null) || (format.Width == null))
            && !this.Cells.Any(cell => !cell.IsEmpty || cell.IsOutOfColumn);
        }
        return this.isEmpty.Value;
      }
    }

    /// <summary>
    /// Creates a new Column instance.
    /// </summary>
    internal static Column Create(Table table, int index)
    {
      return new Column(table, index);
    }

    /// <summary>
    /// Deletes a column instance (after it was removed from the Table).
    /// </summary>
    internal static void Delete(Column column)
    {
    }

    /// <summary>
    /// Gets if this is the first column in the Table.
    /// </summary>
    [DebuggerBrowsable(DebuggerBrowsableState.Never)]
    public bool IsFirst
    {
      // The || stops early, so Cells[0] is only read when Index is not 0. In that case the column
      // must have at least one cell. A column whose first cell is out of column also counts as
      // first.
      get { return ((this.Index == 0) || this.Cells[0].IsOutOfColumn);  }
    }

    /// <summary>
    /// Gets if this is the last column in the Table.
    /// </summary>
    [DebuggerBrowsable(DebuggerBrowsableState.Never)]
    public bool IsLast
    {
      // The cell lookup runs only when a later column exists, and then the column must have at
      // least one cell. A column whose last cell is out of column also counts as last.
      get { return (this.Index + 1 >= this.Table.Columns.Count || this.Cells[this.Cells.Count - 1].IsOutOfColumn);  }
    }

    #region Helpers
    private Cell AutoCell(int i)
    {
      // Cells are appended only to the last row, one per missing index, until index i exists. When
      // the table has no rows nothing is added, and the lookup below needs i to already be in
      // range.
      for (int count = this.Cells.Count; count <= i; count++)
      {
        if (this.Table.Rows.Count > 0)
          this.Table.Rows[this.Table.Rows.Count - 1].Cells.Add(Cell.Create(this.Table.Rows[this.Table.Rows.Count - 1]));
      }

      return this.Cells[i];
    }

    /// <summary>
    /// The result starts from this column's own count, so it is never below it. With no rows it
    /// equals Cells.Count.
    /// </summary>
    private int GetMaxCellCount()
    {
      int maxCount = this.Cells.Count;

      foreach (Row row in this.Table.Rows)
      {
        if (row.Cells.Count > maxCount)
          maxCount = row.Cells.Count;
      }

      return maxCount;
    }
    #endregion
  }

  /// <summary>
  /// Represents the merge extent, content and format of a cell.
  /// </summary>
  [DebuggerDisplay("Merge = ({MergeRight}, {MergeDown}), Content = {Content}")]
  internal sealed class CellData
  {
    #region Fields
    private int mergeRight;
    private int mergeDown;
    private CellContent content;
    private CellFormat format;
    #endregion

    /// <summary>
    /// Gets or sets the number of cells this cell extends through horizontally.
    /// </summary>
    public int MergeRight
    {
      get { return this.mergeRight; }
      set { this.mergeRight = value; }
    }

    /// <summary>
    /// Gets or sets the number of cells this cell extends through vertically.
    /// </summary>
    public int MergeDown
    {
      get { return this.mergeDown; }
      set { this.mergeDown = value; }
    }

    /// <summary>
    /// Gets or sets the contents of this cell.
    /// </summary>
    public CellContent Content
    {
      get { return this.content; }
      set { this.content = value; }
    }

    /// <summary>
    /// Gets or sets the formating of this cell.
    /// </summary>
    public CellFormat Format
    {
      get { return this.format; }
      set { this.format = value; }
    }

    /// <summary>
    /// Initializes a new CellData instance.
    /// </summary>
    private CellData()
    {
      // A merge extent of 1 means the cell spans only itself. Content starts as the shared empty
      // content and never as null. Format stays null.
      this.MergeDown = 1;
      this.MergeRight = 1;
      this.Content = CellContent.Empty;
    }

    /// <summary>
    /// Creates a new empty CellData instance.
    /// </summary>
    internal static CellData Create()
    {
      return new CellData();
    }

    /// <summary>
    /// Creates a new CellData instance.
    /// </summary>
    internal static CellData Create(CellFormat format)
    {
      // The private constructor has already applied these defaults. The initializer sets them
      // again and adds the format, which may be null.
      return new CellData
      {
        mergeRight = 1,
        mergeDown = 1,
        content = CellContent.Empty,
        format = format
      };
    }
  }

  /// <summary>
  /// Represents the formatting of a Column.
  /// </summary>
  [DebuggerDisplay("Width = {Width}, CalculatedWidth = {CalculatedWidth}")]
  internal sealed class ColumnFormat
  {
    /// <summary>
    /// The width property of the formatting.
    /// </summary>
    private Width width;
    /// <summary>
    /// This stays 0 until the width is calculated. ActualWidth returns this value.
    /// </summary>
    private double calculatedWidth;

    /// <summary>
    /// Gets or sets the width. null (default) indicates not specified.
    /// </summary>
    public Width Width
    {
      get { return this.width; }
      set { this.width = value; }
    }

    /// <summary>
    /// Gets or sets the calculated actual column width. Do not set this value in client code,
    /// should be calculated in FormatVisitor.
    /// </summary>
    public double CalculatedWidth
    {
      get { return this.calculatedWidth; }
      set { this.calculatedWidth = value; }
    }
  }
}
