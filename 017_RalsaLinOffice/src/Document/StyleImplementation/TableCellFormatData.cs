/*
 * Holds the nullable formatting values of a single table cell, where null means a value is not set
 * at this level. Every setter first calls ExceptionIfFrozen, and Clone and Merge write through
 * those same setters. Instances are shared through the document's TableCellFormatDataCache, which
 * FactoryCore returns. Merge fills unset values from another instance. Equals and GetHashCode both
 * take the Document into account, while StructurallyEquals compares the values alone.
 */
using System;
using System.Linq.Expressions;
using RalsaLin.Office.Document.Drawing;
using RalsaLin.Office.Document.Tables;
using RalsaLin.Office.Document.Tracking;
using RalsaLin.Office.Document.Utilities.Flyweight;
using RalsaLin.Office.Document.Visitors;

namespace RalsaLin.Office.Document.StyleImplementation {
    internal sealed class TableCellFormatData : FormatData<TableCellFormatData> {
        private TableWidth? preferredWidth;
        private VerticalAlignment? verticalAlignment;
        private Padding? padding;
        private bool? wrapText;
        private bool? fitText;
        private MultipleBordersData borders;
        private ShadingData? shading;
        private TableCellTextDirection? textDirection;
        private bool? hideMark;
        private Revision revision;
        private TableCellFormatRevision cellFormatRevision;

        /// <summary>
        /// Cell formatting carries no style of its own: the getter always yields null and the
        /// setter discards its value.
        /// </summary>
        protected override Style StyleCore {
            get { return null; }
            set { }
        }

        public TableWidth? PreferredWidth {
            get { return preferredWidth; }
            set {
                this.ExceptionIfFrozen();
                preferredWidth = value;
            }
        }
        public VerticalAlignment? VerticalAlignment {
            get { return verticalAlignment; }
            set { 
                this.ExceptionIfFrozen();
                verticalAlignment = value;
            }
        }
        
        public Padding? Padding {
            get { return padding; }
            set { 
                this.ExceptionIfFrozen();
                // An empty Padding is stored as null, so an empty value and no value compare, hash
                // and merge the same way.
                padding = (value == null) || value.Value.IsEmpty ? null : value;
            }
        }
        /// <summary>
        /// Each side getter yields null unless padding is set and that side is present. For
        /// example, a padding with only Left set gives a value for PaddingLeft and null for the
        /// other three.
        /// </summary>
        public double? PaddingLeft {
            get {
                var p = padding;
                return ((p != null) && (p.Value.HasLeft)) ? p.Value.Left : (double?)null;
            }
        }
        public double? PaddingTop {
            get {
                var p = padding;
                return ((p != null) && (p.Value.HasTop)) ? p.Value.Top : (double?)null;
            }
        }
        public double? PaddingRight {
            get {
                var p = padding;
                return ((p != null) && (p.Value.HasRight)) ? p.Value.Right : (double?)null;
            }
        }
        public double? PaddingBottom {
            get {
                var p = padding;
                return ((p != null) && (p.Value.HasBottom)) ? p.Value.Bottom : (double?)null;
            }
        }
        
        public bool? WrapText {
            get { return wrapText; }
            set {
                this.ExceptionIfFrozen();
                wrapText = value;
            }
        }
        
        public bool? FitText {
            get { return fitText; }
            set {
                this.ExceptionIfFrozen();
                fitText = value;
            }
        }
        
        public MultipleBordersData Borders {
            get { return borders; }
            set {
                this.ExceptionIfFrozen();
                borders = value;
            }
        }
        
        public ShadingData? Shading {
            get { return shading; }
            set {
                this.ExceptionIfFrozen();
                shading = value;
            }
        }
        
        public TableCellTextDirection? TextDirection {
            get { return textDirection; }
            set {
                this.ExceptionIfFrozen();
                textDirection = value;
            }
        }
        
        public bool? HideMark {
            get { return hideMark; }
            set {
                this.ExceptionIfFrozen();
                hideMark = value;
            }
        }
        public Revision CellRevision {
            get { return revision; }
            set {
                this.ExceptionIfFrozen();
                revision = value;
            }
        }
        public TableCellFormatRevision CellFormatRevision {
            get { return cellFormatRevision; }
            set {
                this.ExceptionIfFrozen();
                cellFormatRevision = value;
            }
        }
        
        /// <summary>
        /// Shared instances come from the owning Document's format cache, so Document must be set
        /// before this is read.
        /// </summary>
        protected override FlyweightFactory<TableCellFormatData> FactoryCore {
            get { return Document.FormatCache.TableCellFormatDataCache; }
        }

        /// <summary>
        /// Gives the formatting held by the cell format revision, read through its flyweight Item,
        /// or null when no revision is attached.
        /// </summary>
        public override TableCellFormatData RevisionFormatData {
            get { return ((IFlyweightProvider<TableCellFormatData>)cellFormatRevision)?.Item; }
        }

        #region "Copying and hashing and comparing"

        /// <summary>
        /// Copies each value by assignment, except the two revisions, which are copied through
        /// their own Clone methods.
        /// </summary>
        public override TableCellFormatData Clone() {
            return new TableCellFormatData {
                Document = Document,
                PreferredWidth = PreferredWidth,
                VerticalAlignment = VerticalAlignment,
                Padding = Padding,
                WrapText = WrapText,
                FitText = FitText,
                Borders = Borders,
                Shading = Shading,
                TextDirection = TextDirection,
                HideMark = HideMark,
                CellFormatRevision = CellFormatRevision?.Clone(),
                CellRevision = CellRevision?.Clone()
            };
        }
        
        /// <summary>
        /// With resolveValues false this is the plain Clone. Otherwise each value that source
        /// exposes is wrapped as set, while Borders, Shading and Document are still taken from this
        /// instance rather than from source. A resolved padding that is empty still ends up null
        /// through the Padding setter.
        /// </summary>
        public TableCellFormatData Clone(bool resolveValues, TableCellFormat source) {
            if (!resolveValues)
                return Clone();
            return new TableCellFormatData {
                PreferredWidth = new TableWidth?(source.PreferredWidth),
                VerticalAlignment = new VerticalAlignment?(source.VerticalAlignment),
                Padding = new Padding?(source.Padding),
                WrapText = new bool?(source.WrapText),
                FitText = new bool?(source.FitText),
                TextDirection = new TableCellTextDirection?(source.TextDirection),
                HideMark = new bool?(source.HideMark),
                CellFormatRevision = source.CellFormatRevision?.Clone(),
                CellRevision = source.CellRevision?.Clone(),
                Borders = Borders,
                Shading = Shading,
                Document = Document
            };
        }
        /// <summary>
        /// XOR of every value, with null counting as 0 through GetSafeHashCode. Document is
        /// included because Equals also requires the same Document.
        /// </summary>
        public override int GetHashCode() {
            return GetSafeHashCode(Document)
                ^ GetSafeHashCode(PreferredWidth)
                ^ GetSafeHashCode(VerticalAlignment)
                ^ GetSafeHashCode(Padding)
                ^ GetSafeHashCode(WrapText)
                ^ GetSafeHashCode(FitText)
                ^ GetSafeHashCode(Borders)
                ^ GetSafeHashCode(Shading)
                ^ GetSafeHashCode(TextDirection)
                ^ GetSafeHashCode(HideMark)
                ^ GetSafeHashCode(CellFormatRevision)
                ^ GetSafeHashCode(CellRevision)
                ;
        }

        /// <summary>
        /// Fills each unset value from other, so this instance's own values win. If WrapText is
        /// true here and false in other it stays true, and if it is null here it becomes false.
        /// Padding is the exception when both sides have one, and so is Borders, which is always
        /// combined with other's borders. Revisions taken from other are cloned rather than shared,
        /// and a null other leaves everything unchanged.
        /// </summary>
        public void Merge(TableCellFormatData other) {
            if (other == null)
                return;
            if (!Padding.HasValue) {
                Padding = other.Padding;
            } else if(other.Padding.HasValue) {
                // Padding is a nullable struct and Merge returns the merged copy, which is written
                // back to this instance.
                var p = Padding.Value;
                Padding = p.Merge(other.Padding.Value);
            }
            if (Document == null) {
                Document = other.Document;
            }
            if (PreferredWidth == null) {
                PreferredWidth = other.PreferredWidth;
            }
            if (VerticalAlignment == null) {
                VerticalAlignment = other.VerticalAlignment;
            }
            if (WrapText == null) {
                WrapText = other.WrapText;
            }
            if (FitText == null) {
                FitText = other.FitText;
            }
            // Runs on every merge, not only when this instance has no borders, so both sets of
            // borders feed into the result.
            Borders = Borders.Merge(other.borders);
            if (Shading == null) {
                Shading = other.Shading;
            }
            if (TextDirection == null) {
                TextDirection = other.TextDirection;
            }
            if (HideMark == null) {
                HideMark = other.HideMark;
            }
            if (CellFormatRevision == null) {
                CellFormatRevision = other.CellFormatRevision?.Clone();
            }

            if (CellRevision == null) {
                CellRevision = other.CellRevision?.Clone();
            }
        }
        /// <summary>
        /// Yields 0 for null so GetHashCode can combine unset values without a null check on each.
        /// </summary>
        private static int GetSafeHashCode(object obj) {
            if (obj != null) return obj.GetHashCode();
            return 0;
        }

        /// <summary>
        /// Requires the same values and the same Document; values alone are checked by
        /// StructurallyEquals.
        /// </summary>
        public override bool Equals(TableCellFormatData item) {
            return StructurallyEquals(item) && Document == item.Document;
        }

        /// <summary>
        /// Compares every value with ==, which for nullable values also treats two unset values as
        /// equal. The revisions are compared with object.Equals, which is true when both are null.
        /// Document is not compared.
        /// </summary>
        internal bool StructurallyEquals(TableCellFormatData item) {
            if (   (item != null)
                && (PreferredWidth == item.PreferredWidth)
                && (VerticalAlignment == item.VerticalAlignment)
                && (Padding == item.Padding)
                && (WrapText == item.WrapText)
                && (FitText == item.FitText)
                && (Borders == item.Borders)
                && (Shading == item.Shading)
                && (TextDirection == item.TextDirection)
                && (HideMark == item.HideMark)
                && (object.Equals(CellFormatRevision, item.CellFormatRevision))
                && (object.Equals(CellRevision, item.CellRevision))
            ) return true;
            return false;
        }
        #endregion
    }
}
