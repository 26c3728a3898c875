using System;
using System.Diagnostics;
using System.Linq;
using RalsaLin.Office.Document.Clauses;
using RalsaLin.Office.Document.StyleImplementation;
using RalsaLin.Office.Document.Tracking;
using RalsaLin.Office.Document.Utilities.Flyweight;

namespace RalsaLin.Office.Document.Tables
{
    /// <summary>
    /// Represents the table cell format.
    /// </summary>
    public sealed class TableCellFormat : Format
    {
        #region Fields

        /// <summary>
        /// Order matters: the resolver index and the border array index both map into this list, so
        /// reordering it remaps every stored border.
        /// </summary>
        private static readonly SingleBorderType[] supportedBorderTypes =
        {
            SingleBorderType.Top,
            SingleBorderType.Left,
            SingleBorderType.Bottom,
            SingleBorderType.Right,
            SingleBorderType.InsideHorizontal,
            SingleBorderType.InsideVertical,
            SingleBorderType.DiagonalDown,
            SingleBorderType.DiagonalUp
        };

        /// <summary>
        /// Used in place of an empty borders array so the setter always receives all eight slots to
        /// modify.
        /// </summary>
        private static readonly MultipleBordersData emptyBordersData = new MultipleBordersData(8);

        /// <summary>
        /// One resolver per supported border type, built once and shared so no closure is allocated
        /// per lookup.
        /// </summary>
        private static readonly TableCellBorderResolver[] borderResolvers = Enumerable.Range(0, 8)
                                                                                      .Select(i => new TableCellBorderResolver(i))
                                                                                      .ToArray();

        private IFormatProvider<TableCellFormatData> provider;
        private MultipleBorders borders;

        #endregion

        #region Constructors

        /// <summary>
        /// Initializes a new instance of the <see cref="TableCellFormat"/> class.
        /// </summary>
        public TableCellFormat()
            : this(new TableCellFormatData())
        {
        }

        /// <summary>
        /// A format without a provider has nowhere to read or write values, so null is rejected up
        /// front.
        /// </summary>
        internal TableCellFormat(IFormatProvider<TableCellFormatData> provider)
        {
            if (provider == null)
            {
                throw new ArgumentNullException("provider");
            }

            this.provider = provider;
        }

        #endregion

        #region Properties

        internal TableCellFormatData Data
        {
            get { return this.provider.Item; }
        }

        /// <summary>
        /// Gets the document model.
        /// </summary>
        protected override DocumentModel DocumentCore
        {
            get { return this.Data.Document; }
        }

        /// <summary>
        /// Gets or sets the cell's preferred width.
        /// </summary>
        public TableWidth PreferredWidth
        {
            // An unset width resolves to zero with the Auto unit rather than null.
            get { return ResolveValue(data => data.PreferredWidth) ?? new TableWidth(0, TableWidthUnit.Auto); }
            set { SetProperty(data => data.PreferredWidth = value); }
        }

        /// <summary>
        /// Gets and sets table cell's vertical alignment.
        /// </summary>
        public VerticalAlignment VerticalAlignment
        {
            get { return ResolveValue(data => data.VerticalAlignment) ?? VerticalAlignment.Top; }
            set
            {
                // Other vertical alignments exist on the enum but a cell accepts only these three;
                // the check runs before the value is stored.
                if (value != VerticalAlignment.Top && value != VerticalAlignment.Center && value != VerticalAlignment.Bottom)
                {
                    throw new InvalidOperationException("Table cell supports only top, center and bottom vertical alignments.");
                }

                SetProperty(data => data.VerticalAlignment = value);
            }
        }

        /// <summary>
        /// Gets and sets padding.
        /// </summary>
        public Padding Padding
        {
            // Built from the resolved sides, so an unset side reports the row or table default
            // instead of zero.
            get { return new Padding(PaddingLeft, PaddingTop, PaddingRight, PaddingBottom); }
            set { SetProperty(data => data.Padding = value); }
        }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private double PaddingLeft
        {
            // The cell's own value wins; otherwise the row and table defaults apply.
            get { return ResolveValue(data => data.PaddingLeft) ?? this.DefaultCellPaddingLeft; }
        }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private double PaddingTop
        {
            get { return ResolveValue(data => data.PaddingTop) ?? this.DefaultCellPaddingTop; }
        }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private double PaddingRight
        {
            get { return ResolveValue(data => data.PaddingRight) ?? this.DefaultCellPaddingRight; }
        }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private double PaddingBottom
        {
            get { return ResolveValue(data => data.PaddingBottom) ?? this.DefaultCellPaddingBottom; }
        }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private double DefaultCellPaddingLeft
        {
            get
            {
                // Only a format owned by a cell can reach a row or table; a standalone or cloned
                // format falls back to zero.
                var cell = this.provider as TableCell;

                if (cell != null && cell.Parent != null)
                {
                    // Row-level overrides take precedence over the table's default padding.
                    TableOverrideFormatData overrideData = ((IFlyweightProvider<TableOverrideFormatData>)cell.Parent).Item;

                    if (overrideData != null)
                    {
                        double? defaultCellPaddingLeft = overrideData.DefaultCellPaddingLeft;

                        if (defaultCellPaddingLeft.HasValue)
                        {
                            return defaultCellPaddingLeft.Value;
                        }
                    }

                    // A row not yet inserted into a table has no table default, so zero is used.
                    Table table = cell.Parent.Parent;

                    return (table == null) ? 0 : table.TableFormat.DefaultCellPaddingLeft;
                }

                return 0;
            }
        }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private double DefaultCellPaddingTop
        {
            get
            {
                var cell = this.provider as TableCell;

                if (cell != null && cell.Parent != null)
                {
                    TableOverrideFormatData overrideData = ((IFlyweightProvider<TableOverrideFormatData>)cell.Parent).Item;

                    if (overrideData != null)
                    {
                        double? defaultCellPaddingTop = overrideData.DefaultCellPaddingTop;

                        if (defaultCellPaddingTop.HasValue)
                        {
                            return defaultCellPaddingTop.Value;
                        }
                    }

                    Table table = cell.Parent.Parent;

                    return (table == null) ? 0 : table.TableFormat.DefaultCellPaddingTop;
                }

                return 0;
            }
        }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private double DefaultCellPaddingRight
        {
            get
            {
                var cell = this.provider as TableCell;

                if (cell != null && cell.Parent != null)
                {
                    TableOverrideFormatData overrideData = ((IFlyweightProvider<TableOverrideFormatData>)cell.Parent).Item;

                    if (overrideData != null)
                    {
                        double? defaultCellPaddingRight = overrideData.DefaultCellPaddingRight;

                        if (defaultCellPaddingRight.HasValue)
                        {
                            return defaultCellPaddingRight.Value;
                        }
                    }

                    Table table = cell.Parent.Parent;

                    return (table == null) ? 0 : table.TableFormat.DefaultCellPaddingRight;
                }

                return 0;
            }
        }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private double DefaultCellPaddingBottom
        {
            get
            {
                var cell = this.provider as TableCell;

                if (cell != null && cell.Parent != null)
                {
                    TableOverrideFormatData overrideData = ((IFlyweightProvider<TableOverrideFormatData>)cell.Parent).Item;

                    if (overrideData != null)
                    {
                        double? defaultCellPaddingBottom = overrideData.DefaultCellPaddingBottom;

                        if (defaultCellPaddingBottom.HasValue)
                        {
                            return defaultCellPaddingBottom.Value;
                        }
                    }

                    Table table = cell.Parent.Parent;

                    return (table == null) ? 0 : table.TableFormat.DefaultCellPaddingBottom;
                }

                return 0;
            }
        }

        /// <summary>
        /// Gets or sets whether the text in a table cell is wrapped (line breaks occur).
        /// </summary>
        public bool WrapText
        {
            // Text wraps unless it is explicitly turned off.
            get { return ResolveValue(data => data.WrapText) ?? true; }
            set { SetProperty(data => data.WrapText = value); }
        }

        /// <summary>
        /// Gets or sets whether we should fit text.
        /// </summary>
        public bool FitText
        {
            get { return ResolveValue(data => data.FitText) ?? false; }
            set { SetProperty(data => data.FitText = value); }
        }

        /// <summary>
        /// Gets the cell's borders.
        /// </summary>
        public MultipleBorders Borders
        {
            get
            {
                // Created lazily and cached, so later calls return the same instance bound to this
                // provider.
                if (this.borders == null)
                {
                    this.borders = new MultipleBorders(
                        this.provider,
                        supportedBorderTypes,
                        borderIndex => ResolveValue(borderResolvers[borderIndex].Resolve),
                        bordersDataSetter => FlyweightUtilities.ExecuteModify(
                            this.provider,
                            data => data.Borders = bordersDataSetter.Invoke(data.Borders.Length == 0 ? emptyBordersData : data.Borders)));
                }

                return this.borders;
            }
        }

        /// <summary>
        /// Gets or sets cell's background color. Setting to <c>Color.Empty</c> clears cell's background.
        /// </summary>
        public Color BackgroundColor
        {
            get
            {
                // Shading may exist with no color, which also resolves to Color.Empty.
                Color? backgroundColor = ResolveValue(data => data.Shading.HasValue ? data.Shading.Value.Color : null);

                return backgroundColor ?? Color.Empty;
            }

            set
            {
                SetProperty(data =>
                {
                    // Existing shading keeps its other settings and only the color changes;
                    // otherwise new shading carries just the color.
                    data.Shading = data.Shading.HasValue
                        ? data.Shading.Value.SetColor(value)
                        : new ShadingData(null, null, value);
                });
            }
        }

        /// <summary>
        /// Sets cell's shading.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal ShadingData? Shading
        {
            set { SetProperty(data => data.Shading = value); }
        }

        public TableCellTextDirection TextDirection
        {
            // An unset direction yields the enum's zero value.
            get { return ResolveValue(data => data.TextDirection).GetValueOrDefault(); }
            set { SetProperty(data => data.TextDirection = value); }
        }

        /// <summary>
        /// Determines whether end of table cell mark is to be displayed or not.
        /// </summary>
        /// <value><c>true</c> if table cell end mark is to be hidden; otherwise, <c>false</c>.</value>
        internal bool HideMark
        {
            get { return ResolveValue(data => data.HideMark) ?? false; }
            set { SetProperty(data => data.HideMark = value); }
        }

        internal Revision CellRevision
        {
            get { return ResolveValue(data => data.CellRevision); }
            set { SetProperty(data => data.CellRevision = value); }
        }

        internal TableCellFormatRevision CellFormatRevision
        {
            get { return ResolveValue(data => data.CellFormatRevision) ?? null; }
            set { SetProperty(data => data.CellFormatRevision = value); }
        }

        #endregion

        #region Overrides

        /// <summary>
        /// Clears the formatting.
        /// </summary>
        public override void ClearFormatting()
        {
            // A standalone format owns its data outright and gets a fresh instance; one attached
            // to an owner clears the owner's item so it falls back to inheritance.
            if (this.provider is TableCellFormatData)
            {
                this.provider = new TableCellFormatData();
            }
            else
            {
                this.provider.Item = null;
            }
        }

        /// <summary>
        /// Determines whether the specified object is equal to the current object.
        /// </summary>
        /// <returns>
        /// true if the specified object  is equal to the current object; otherwise, false.
        /// </returns>
        /// <param name="obj">The object to compare with the current object. </param>
        public override bool Equals(object obj)
        {
            // Equality is by shared provider, not by values; use ResolvedEquals to compare
            // effective formatting.
            return this == (obj as TableCellFormat);
        }

        /// <summary>
        /// Determines whether the specified <see cref="TableCellFormat"/> is equal to the current one. Uses resolved values.
        /// </summary>
        /// <param name="item">The <see cref="TableCellFormat"/> to compare with the current one.</param>
        /// <returns><see langword="true" /> if specified <see cref="TableCellFormat"/> is equal to the current one; otherwise, <see langword="false" />.</returns>
        internal bool ResolvedEquals(TableCellFormat item)
        {
            // Borders are compared as stored data rather than resolved, so inherited borders are
            // not taken into account.
            return item != null &&
                this.BackgroundColor == item.BackgroundColor &&
                this.Data.Borders == item.Data.Borders &&
                this.DefaultCellPaddingBottom == item.DefaultCellPaddingBottom &&
                this.DefaultCellPaddingLeft == item.DefaultCellPaddingLeft &&
                this.DefaultCellPaddingRight == item.DefaultCellPaddingRight &&
                this.DefaultCellPaddingTop == item.DefaultCellPaddingTop &&
                this.FitText == item.FitText &&
                this.HideMark == item.HideMark &&
                this.Padding == item.Padding &&
                this.PaddingBottom == item.PaddingBottom &&
                this.PaddingLeft == item.PaddingLeft &&
                this.PaddingRight == item.PaddingRight &&
                this.PaddingTop == item.PaddingTop &&
                this.PreferredWidth == item.PreferredWidth &&
                this.TextDirection == item.TextDirection &&
                this.VerticalAlignment == item.VerticalAlignment &&
                this.WrapText == item.WrapText;
        }

        /// <summary>
        /// Serves as a hash function for a particular type. 
        /// </summary>
        /// <returns> 
        /// A hash code for the current <see cref="T:System.Object"/>.
        /// </returns>
        public override int GetHashCode()
        {
            // Hashes the provider to stay consistent with == comparing provider identity.
            return this.provider.GetHashCode();
        }

        #endregion

        #region Operators

        /// <summary>
        /// Determines whether the specified <see cref="TableCellFormat"/>s are equal.
        /// </summary>
        /// <param name="first">The first <see cref="TableCellFormat"/> to test.</param>
        /// <param name="second">The second <see cref="TableCellFormat"/> to test.</param>
        /// <returns><see langword="true" /> if specified <see cref="TableCellFormat"/>s are equal; otherwise, <see langword="false" />.</returns>
        public static bool operator ==(TableCellFormat first, TableCellFormat second)
        {
            return (object)first == (object)second ||
                   ((object)first != null &&
                    (object)second != null &&
                    (object)first.provider == (object)second.provider);
        }

        /// <summary>
        /// Determines whether the specified <see cref="TableCellFormat"/> instances are not equal.
        /// </summary>
        /// <param name="first">The first <see cref="TableCellFormat"/> to test.</param>
        /// <param name="second">The second <see cref="TableCellFormat"/> to test.</param>
        /// <returns><see langword="true" /> if specified <see cref="TableCellFormat"/>s are not equal; otherwise, <see langword="false" />.</returns>
        public static bool operator !=(TableCellFormat first, TableCellFormat second)
        {
            return !(first == second);
        }

        #endregion

        #region Public Methods

        /// <summary>
        /// Clones this instance.
        /// </summary>
        /// <returns>New <see cref="TableCellFormat"/> instance that is a clone of this instance.</returns>
        public TableCellFormat Clone()
        {
            return this.Clone(false);
        }

        /// <summary>
        /// Clones this instance.
        /// </summary>
        /// <param name="resolveValues">if set to <c>true</c> values are resolved on a clone to not use inheritance.</param>
        /// <returns>New <see cref="TableCellFormat"/> instance that is a clone of this instance.</returns>
        public TableCellFormat Clone(bool resolveValues)
        {
            // The clone is detached from the document so it can be attached elsewhere without
            // keeping a link to this one.
            TableCellFormatData clone = this.Data.Clone(resolveValues, this);
            clone.Document = null;

            return new TableCellFormat(clone);
        }

        #endregion

        #region Internal Methods

        internal void Merge(TableCellFormat other)
        {
            this.Data.Merge(other.Data);
        }
        internal void SetOwner(IFormatProvider<TableCellFormatData> parent, ref TableCellFormatData tableCellFormatDataField)
        {
            SetOwner(parent, ref this.provider, ref tableCellFormatDataField);
        }
        #endregion

        #region Methods

        private void SetProperty(Action<TableCellFormatData> action)
        {
            FlyweightUtilities.ExecuteModify(this.provider, action);
        }

        private T ResolveValue<T>(Func<TableCellFormatData, T> resolverFunc)
        {
            T value;

            // If the provider cannot resolve the value, default(T) is returned, which the callers
            // turn into their own fallbacks with ??.
            return this.provider.TryResolve(resolverFunc, out value) ? value : default(T);
        }

        #endregion

        internal class TableCellBorderResolver
        {
            private readonly int borderIndex;

            public TableCellBorderResolver(int borderIndex)
            {
                this.borderIndex = borderIndex;
            }

            public SingleBorderType BorderType
            {
                get { return supportedBorderTypes[this.borderIndex]; }
            }

            public SingleBorder? Resolve(TableCellFormatData data)
            {
                // An empty array means no borders were set, so every slot reads as unset rather
                // than indexing out of range.
                return data.Borders.Length == 0 ? (SingleBorder?)null : data.Borders[this.borderIndex];
            }
        }
    }
}
