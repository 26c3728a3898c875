/*
 * Holds the nullable formatting values of a whole table together with its table style, style
 * options and row and column band sizes, where null means a value is not set at this level.
 * Setters go through ExceptionIfFrozen, and instances are shared through the document's
 * TableFormatDataCache. Equality comes in three strengths: PartiallyEquals compares values only,
 * StructurallyEquals adds the options and a style that is the same or structurally equal, and
 * Equals demands the same style instance and Document. Merge fills unset values from another
 * instance, using the defaults of the options and band sizes as their unset marker.
 */
using System.Linq.Expressions;
using RalsaLin.Office.Document.Tables;
using RalsaLin.Office.Document.Tracking;
using RalsaLin.Office.Document.Utilities.Flyweight;
using RalsaLin.Office.Document.Visitors;

namespace RalsaLin.Office.Document.StyleImplementation {
    internal sealed class TableFormatData : FormatData<TableFormatData> {
        private TableStyle style;
        /// <summary>
        /// The cell visitor passes StyleOptions, together with a cell, to the table style's
        /// conditional lookup.
        /// </summary>
        private TableStyleOptions styleOptions;
        private TableWidth? preferredWidth;
        private HorizontalAlignment? alignment;
        private double? indentFromLeft;
        private ShadingData? shading;
        private MultipleBordersData borders;
        private TablePositioningData? positioning;
        private Padding? defaultCellPadding;
        private double? defaultCellSpacing;
        private bool? automaticallyResizeToFitContents;
        private bool? rightToLeft;
        private TableFormatRevision formatRevision;
        /// <summary>
        /// Band sizes start at 1, and Merge treats 1 as not set.
        /// </summary>
        private int rowBandSize = 1;
        private int columnBandSize = 1;

        public TableStyle Style {
            get { return style; }
            set {
                this.ExceptionIfFrozen();
                style = value;
            }
        }

        /// <summary>
        /// Maps the base class style onto Style. The cast throws InvalidCastException for a style
        /// that is not a TableStyle, while null passes through.
        /// </summary>
        protected override Style StyleCore
        {
            get { return this.Style; }
            set { this.Style = (TableStyle)value; }
        }
        public TableStyleOptions StyleOptions {
            get { return styleOptions; }
            set {
                this.ExceptionIfFrozen();
                styleOptions = value;
            }
        }
        public int RowBandSize {
            get { return rowBandSize; }
            set {
                this.ExceptionIfFrozen();
                rowBandSize = value;
            }
        }
        public int ColumnBandSize {
            get { return columnBandSize; }
            set {
                this.ExceptionIfFrozen();
                columnBandSize = value;
            }
        }
        public TableWidth? PreferredWidth {
            get { return preferredWidth; }
            set {
                this.ExceptionIfFrozen();
                preferredWidth = value;
            }
        }
        public HorizontalAlignment? Alignment {
            get { return alignment; }
            set {
                this.ExceptionIfFrozen();
                alignment = value;
            }
        }
        public double? IndentFromLeft {
            get { return indentFromLeft; }
            set {
                this.ExceptionIfFrozen();
                indentFromLeft = value;
            }
        }
        public ShadingData? Shading {
            get { return shading; }
            set {
                this.ExceptionIfFrozen();
                shading = value;
            }
        }
        public MultipleBordersData Borders {
            get { return borders; }
            set {
                this.ExceptionIfFrozen();
                borders = value;
            }
        }
        public TablePositioningData? Positioning {
            get { return positioning; }
            set {
                this.ExceptionIfFrozen();
                positioning = value;
            }
        }

        public Padding? DefaultCellPadding {
            get { return defaultCellPadding; }
            set {
                this.ExceptionIfFrozen();
                // An empty padding is stored as null, as for cells, so Clone(true, ...) with an
                // empty resolved padding leaves it unset.
                defaultCellPadding = (value == null) || value.Value.IsEmpty ? null : value;
            }
        }
        /// <summary>
        /// Yields the left side only when default padding is set and has a left value, otherwise
        /// null; the other three sides follow the same rule.
        /// </summary>
        public double? DefaultCellPaddingLeft {
            get {
                var p = defaultCellPadding;
                return ((p != null) && (p.Value.HasLeft)) ? p.Value.Left : (double?)null;
            }
        }
        public double? DefaultCellPaddingTop {
            get {
                var p = defaultCellPadding;
                return ((p != null) && (p.Value.HasTop)) ? p.Value.Top : (double?)null;
            }
        }
        public double? DefaultCellPaddingRight {
            get {
                var p = defaultCellPadding;
                return ((p != null) && (p.Value.HasRight)) ? p.Value.Right : (double?)null;
            }
        }
        public double? DefaultCellPaddingBottom {
            get {
                var p = defaultCellPadding;
                return ((p != null) && (p.Value.HasBottom)) ? p.Value.Bottom : (double?)null;
            }
        }
        public double? DefaultCellSpacing {
            get { return defaultCellSpacing; }
            set {
                this.ExceptionIfFrozen();
                defaultCellSpacing = value;
            }
        }
        public bool? AutomaticallyResizeToFitContents {
            get { return automaticallyResizeToFitContents; }
            set {
                this.ExceptionIfFrozen();
                automaticallyResizeToFitContents = value;
            }
        }
        public bool? RightToLeft {
            get { return rightToLeft; }
            set {
                this.ExceptionIfFrozen();
                rightToLeft = value;
            }
        }

        public TableFormatRevision FormatRevision {
            get { return formatRevision; }
            set {
                this.ExceptionIfFrozen();
                formatRevision = value;
            }
        }

        #region "Copying and hashing and comparing"

        /// <summary>
        /// Equal when the values match and both refer to the same Style instance and the same
        /// Document. StyleOptions is compared as well.
        /// </summary>
        public override bool Equals(TableFormatData item) {
            return   PartiallyEquals(item)
                   && (StyleOptions == item.StyleOptions)
                   && (Style == item.Style)
                   && (Document == item.Document)
                   ;
        }
        /// <summary>
        /// Ignores Document. Style matches when both are the same instance, including both null, or
        /// when this Style is non-null and structurally equal to the other. A null Style here
        /// against a non-null one there is unequal.
        /// </summary>
        internal bool StructurallyEquals(TableFormatData item) {
            return   PartiallyEquals(item)
                  && (StyleOptions == item.StyleOptions)
                  && ((Style == item.Style) || (Style != null && Style.StructurallyEquals(item.Style)))
                  ;

        }
        /// <summary>
        /// Compares the plain values, band sizes and revision, leaving out Style, StyleOptions and
        /// Document so the two stronger comparisons can add their own rules on top.
        /// </summary>
        internal bool PartiallyEquals(TableFormatData item) {
            if (   (item != null)
                && (RowBandSize == item.RowBandSize)
                && (ColumnBandSize == item.ColumnBandSize)
                && (PreferredWidth == item.PreferredWidth)
                && (Alignment == item.Alignment)
                && (IndentFromLeft == item.IndentFromLeft)
                && (Shading == item.Shading)
                && (Borders == item.Borders)
                && (Positioning == item.positioning)
                && (DefaultCellPadding == item.DefaultCellPadding)
                && (DefaultCellSpacing == item.DefaultCellSpacing)
                && (AutomaticallyResizeToFitContents == item.AutomaticallyResizeToFitContents)
                && (RightToLeft == item.RightToLeft)
                && (object.Equals(FormatRevision, item.FormatRevision))
            )
                return true;
            return false;
        }
        /// <summary>
        /// XOR over every value; an unset nullable hashes to 0, and a missing style or revision
        /// contributes 0. Style and Document are included because Equals requires the same ones, so
        /// values that are only structurally equal may hash differently.
        /// </summary>
        public override int GetHashCode() {
            return Document.GetHashCode()
                ^ ((Style == null) ? 0 : Style.GetHashCode())
                ^ StyleOptions.GetHashCode()
                ^ RowBandSize.GetHashCode()
                ^ ColumnBandSize.GetHashCode()
                ^ PreferredWidth.GetHashCode()
                ^ Alignment.GetHashCode()
                ^ IndentFromLeft.GetHashCode()
                ^ Shading.GetHashCode()
                ^ Borders.GetHashCode()
                ^ Positioning.GetHashCode()
                ^ DefaultCellPadding.GetHashCode()
                ^ DefaultCellSpacing.GetHashCode()
                ^ AutomaticallyResizeToFitContents.GetHashCode()
                ^ RightToLeft.GetHashCode()
                ^ (FormatRevision?.GetHashCode() ?? 0)
                ;
        }

        /// <summary>
        /// Copies every value by assignment, so the clone shares Style and Document with this
        /// instance; only the format revision is copied through its own Clone.
        /// </summary>
        public override TableFormatData Clone() {
            return new TableFormatData {
                Document = Document,
                Style = Style,
                StyleOptions = StyleOptions,
                RowBandSize = RowBandSize,
                ColumnBandSize = ColumnBandSize,
                PreferredWidth = PreferredWidth,
                Alignment = Alignment,
                IndentFromLeft = IndentFromLeft,
                Shading = Shading,
                Borders = Borders,
                Positioning = Positioning,
                DefaultCellPadding = DefaultCellPadding,
                DefaultCellSpacing = DefaultCellSpacing,
                AutomaticallyResizeToFitContents = AutomaticallyResizeToFitContents,
                RightToLeft = RightToLeft,
                FormatRevision = FormatRevision?.Clone()
            };
        }

        /// <summary>
        /// With resolveValues false this is the plain Clone. Otherwise options, band sizes and the
        /// scalar values come from the resolved source and are all marked set, while Shading,
        /// Borders, Positioning, Style and Document are still taken from this instance.
        /// </summary>
        public TableFormatData Clone(bool resolveValues, TableFormat source) {
            if (!resolveValues)
                return Clone();
            return new TableFormatData {
                StyleOptions = source.StyleOptions,
                RowBandSize = source.RowBandSize,
                ColumnBandSize = source.ColumnBandSize,
                PreferredWidth = new TableWidth?(source.PreferredWidth),
                Alignment = new HorizontalAlignment?(source.Alignment),
                IndentFromLeft = new double?(source.IndentFromLeft),
                DefaultCellPadding = new Padding?(source.DefaultCellPadding),
                DefaultCellSpacing = new double?(source.DefaultCellSpacing),
                AutomaticallyResizeToFitContents = new bool?(source.AutomaticallyResizeToFitContents),
                RightToLeft = new bool?(source.RightToLeft),
                FormatRevision = source.FormatRevision?.Clone(),
                Shading = Shading,
                Borders = Borders,
                Positioning = Positioning,
                Document = Document,
                Style = Style
            };
        }
        #endregion
        /// <summary>
        /// Keeps every value already present and fills the rest from other. StyleOptions and the
        /// band sizes have no null, so None and 1 stand for unset. With RowBandSize 1 here and 2 in
        /// other the result is 2; with 3 here it stays 3; and a 1 in other never replaces anything.
        /// Borders is always combined, a borrowed revision is cloned, and a null other changes
        /// nothing.
        /// </summary>
        internal void Merge(TableFormatData other) {
            if (other == null) return;
            // An explicitly chosen None here cannot be told apart from unset, so it is overwritten
            // by other's options.
            if ((StyleOptions == TableStyleOptions.None) && (other.StyleOptions != TableStyleOptions.None))
                StyleOptions = other.StyleOptions;
            if ((RowBandSize == 1) && (other.RowBandSize != 1))
                RowBandSize = other.RowBandSize;
            if ((ColumnBandSize == 1) && (other.ColumnBandSize != 1))
                ColumnBandSize = other.ColumnBandSize;
            if (Document == null) { Document = other.Document; }
            // Style is borrowed as the same instance, not copied.
            if (Style == null) { Style = other.Style; }
            if (!PreferredWidth.HasValue) { PreferredWidth = other.PreferredWidth; }
            if (!Alignment.HasValue) { Alignment = other.Alignment; }
            if (!IndentFromLeft.HasValue) { IndentFromLeft = other.IndentFromLeft; }
            if (!Shading.HasValue) { Shading = other.Shading; }
            // Runs on every merge, not only when Borders is unset.
            Borders = Borders.Merge(other.Borders);
            if (!Positioning.HasValue) { Positioning = other.Positioning; }
            if (!DefaultCellPadding.HasValue) { DefaultCellPadding = other.DefaultCellPadding; }
            if (!DefaultCellSpacing.HasValue) { DefaultCellSpacing = other.DefaultCellSpacing; }
            if (!AutomaticallyResizeToFitContents.HasValue) { AutomaticallyResizeToFitContents = other.AutomaticallyResizeToFitContents; }
            if (!RightToLeft.HasValue) { RightToLeft = other.RightToLeft; }
            if (FormatRevision == null) {
                FormatRevision = other.FormatRevision?.Clone();
            }
        }

        /// <summary>
        /// Shared instances live in the owning Document's format cache, so Document must be set
        /// before this is read.
        /// </summary>
        protected override FlyweightFactory<TableFormatData> FactoryCore {
            get { return Document.FormatCache.TableFormatDataCache; }
        }

        /// <summary>
        /// Gives the formatting held by the table's format revision, read through its flyweight
        /// Item, or null when there is no revision.
        /// </summary>
        public override TableFormatData RevisionFormatData {
            get { return ((IFlyweightProvider<TableFormatData>)this.FormatRevision)?.Item; }
        }
    }
}
