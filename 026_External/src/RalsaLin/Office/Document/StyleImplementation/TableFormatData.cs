/*
 * Stores the format settings of a table as a FormatData value. Preferred width, alignment, left
 * indent, shading, positioning, default cell padding and spacing, and automatic resizing are kept
 * in nullable fields that their properties read and write directly, so any of these can be left
 * without a value. The four DefaultCellPadding side properties are read-only and are derived from
 * the single DefaultCellPadding value rather than stored on their own.
 */
namespace RalsaLin.Office.Document.StyleImplementation
{
    using Flyweight = RalsaLin.Office.Document.Utilities.Flyweight;
    using External = RalsaLin.Office.Document.Utilities.Diagnostics;

    /// <summary>
    ///   Format of a table.
    /// </summary>
    internal sealed class TableFormatData : FormatData<TableFormatData>
    {
        #region Fields

        private RalsaLin.Office.Document.Tables.TableStyle style;
        private RalsaLin.Office.Document.Tables.TableStyleOptions styleOptions;
        private int rowBandSize;
        private int columnBandSize;
        /// <summary>
        /// Each nullable field below starts as null on a new instance and stays null until its
        /// property is assigned.
        /// </summary>
        private RalsaLin.Office.Document.Tables.TableWidth? preferredWidth;
        private HorizontalAlignment? alignment;
        private double? indentFromLeft;
        private ShadingData? shading;
        private MultipleBordersData borders;
        private TablePositioningData? positioning;
        /// <summary>
        /// Holds all four sides together; the side properties further down read from this one
        /// value, so assigning DefaultCellPadding changes all of them at once.
        /// </summary>
        private Padding? defaultCellPadding;
        private double? defaultCellSpacing;
        private bool? automaticallyResizeToFitContents;

        #endregion

        public RalsaLin.Office.Document.Tables.TableStyle Style
        {
            get { return null; }
            set { }
        }

        protected override Style StyleCore
        {
            get
            {
                return null;
            }
            set
            {
            }
        }

        public RalsaLin.Office.Document.Tables.TableStyleOptions StyleOptions
        {
            get { return default(RalsaLin.Office.Document.Tables.TableStyleOptions); }
            set { }
        }

        public int RowBandSize
        {
            get { return 0; }
            set { }
        }

        public int ColumnBandSize
        {
            get { return 0; }
            set { }
        }

        /// <summary>
        /// Plain pass-through: the getter returns exactly what the setter last stored, with no
        /// check on the value.
        /// </summary>
        public RalsaLin.Office.Document.Tables.TableWidth? PreferredWidth
        {
            get { return this.preferredWidth; }
            set { this.preferredWidth = value; }
        }

        public HorizontalAlignment? Alignment
        {
            get { return this.alignment; }
            set { this.alignment = value; }
        }

        public double? IndentFromLeft
        {
            get { return this.indentFromLeft; }
            set { this.indentFromLeft = value; }
        }

        public ShadingData? Shading
        {
            get { return this.shading; }
            set { this.shading = value; }
        }

        public MultipleBordersData Borders
        {
            get { return default(MultipleBordersData); }
            set { }
        }

        public TablePositioningData? Positioning
        {
            get { return this.positioning; }
            set { this.positioning = value; }
        }

        public Padding? DefaultCellPadding
        {
            get { return this.defaultCellPadding; }
            set { this.defaultCellPadding = value; }
        }

        /// <summary>
        /// Returns null when DefaultCellPadding has no value, otherwise its Left side: a padding
        /// with Left 5 and Right 8 gives 5 here and 8 from DefaultCellPaddingRight.
        /// </summary>
        public double? DefaultCellPaddingLeft
        {
            get { return (null == this.defaultCellPadding) ? default(double?) : this.defaultCellPadding.Value.Left; }
        }

        /// <summary>
        /// Same derivation for the Top side, so it is null exactly when the other three side
        /// properties are null.
        /// </summary>
        public double? DefaultCellPaddingTop
        {
            get { return (null == this.defaultCellPadding) ? default(double?) : this.defaultCellPadding.Value.Top; }
        }

        public double? DefaultCellPaddingRight
        {
            get { return (null == this.defaultCellPadding) ? default(double?) : this.defaultCellPadding.Value.Right; }
        }

        public double? DefaultCellPaddingBottom
        {
            get { return (null == this.defaultCellPadding) ? default(double?) : this.defaultCellPadding.Value.Bottom; }
        }

        /// <summary>
        /// Separate from padding: spacing is a single nullable number with no per-side breakdown.
        /// </summary>
        public double? DefaultCellSpacing
        {
            get { return this.defaultCellSpacing; }
            set { this.defaultCellSpacing = value; }
        }

        /// <summary>
        /// Three states: null when unset, or an explicit true or false.
        /// </summary>
        public bool? AutomaticallyResizeToFitContents
        {
            get { return this.automaticallyResizeToFitContents; }
            set { this.automaticallyResizeToFitContents = value; }
        }

        public override bool Equals(TableFormatData item)
        {
            return true;
        }

        internal bool StructurallyEquals(TableFormatData item)
        {
            return true;
        }

        internal bool PartiallyEquals(TableFormatData item)
        {
            return true;
        }

        public override int GetHashCode()
        {
            return 0;
        }

        public override TableFormatData Clone()
        {
            return null;
        }

        protected override Flyweight.FlyweightFactory<TableFormatData> FactoryCore
        {
            get { return null; }
        }
    }
}
