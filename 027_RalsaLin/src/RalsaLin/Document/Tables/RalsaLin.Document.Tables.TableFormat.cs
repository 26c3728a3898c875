/*
 * Exposes a table's formatting as properties over a TableFormatData record reached through an
 * IFormatProvider. The provider is either the record itself or a parent that stores it. Every
 * getter reads through ResolveValue, so a value the provider cannot resolve falls back to a fixed
 * default. Every setter hands a lambda to FlyweightUtilities.ExecuteModify instead of writing the
 * record directly. Borders and Positioning are wrappers built on first access that hold the same
 * provider plus getter and setter closures. Equality by == compares provider identity, while
 * ResolvedEquals compares effective values property by property.
 */
using System;
using System.Linq;
using RalsaLin.Document;
using RalsaLin.Document.StyleImplementation;
using RalsaLin.Document.Utilities.Flyweight;
using External.Fixed.Structure;

namespace RalsaLin.Document.Tables
{
    public sealed class TableFormat : Format
    {
        /// <summary>
        /// Order of the six border sides given to every MultipleBorders wrapper;
        /// TableOverrideFormat reuses this array, so both formats expose the same sides.
        /// </summary>
        internal static readonly SingleBorderType[] supportedBorderTypes = new SingleBorderType[] { SingleBorderType.Top, SingleBorderType.Left, SingleBorderType.Bottom, SingleBorderType.Right, SingleBorderType.InsideHorizontal, SingleBorderType.InsideVertical };
        /// <summary>
        /// Starting value for border edits when no borders are stored; its size of 6 matches the
        /// six entries of supportedBorderTypes.
        /// </summary>
        internal static readonly MultipleBordersData emptyBordersData = new MultipleBordersData(6);
        /// <summary>
        /// Default positioning struct returned by the Positioning wrapper when nothing is stored,
        /// and the base that the first positioning edit transforms.
        /// </summary>
        private static readonly TablePositioningData emptyPositoningData = default(TablePositioningData);
        /// <summary>
        /// Source of the data record; the constructors, SetOwner and ClearFormatting set it, and ==
        /// compares it by reference.
        /// </summary>
        internal IFormatProvider<TableFormatData> provider;
        /// <summary>
        /// Both wrapper fields are built on first access in their getters and then returned on
        /// every later call.
        /// </summary>
        private TablePositioning positioning;
        private MultipleBorders borders;

        /// <summary>
        /// Creates a standalone format whose provider is a fresh TableFormatData, so the record
        /// serves as its own provider.
        /// </summary>
        public TableFormat() : this(new TableFormatData())
        {
        }

        /// <summary>
        /// Null is rejected because every getter and setter dereferences provider.
        /// </summary>
        internal TableFormat(IFormatProvider<TableFormatData> provider)
        {
            if (provider == null)
                throw new ArgumentNullException("provider");

            this.provider = provider;
        }

        internal TableFormatData Data { get { return provider.Item; } }

        protected override DocumentModel DocumentCore { get { return Data.Document; } }

        /// <summary>
        /// Passes the provider field by reference, so the base Format.SetOwner call can rebind
        /// which provider this format uses.
        /// </summary>
        internal void SetOwner(IFormatProvider<TableFormatData> parent, ref TableFormatData tableFormatDataField)
        {
            SetOwner(parent, ref provider, ref tableFormatDataField);
        }

        public TableStyle Style
        {
            get
            {
                return Data.Style;
            }
            set
            {
                // The check runs before the write, so a style it rejects by throwing leaves the
                // data unchanged.
                CheckStyleSetting(value);
                SetProperty(data => data.Style = value);
            }
        }

        public TableStyleOptions StyleOptions
        {
            get
            {
                return Data.StyleOptions;
            }
            set
            {
                SetProperty(data => data.StyleOptions = value);
            }
        }

        public int RowBandSize
        {
            get
            {
                return Data.RowBandSize;
            }
            set
            {
                // Zero is accepted; a negative size throws before anything is written.
                if (value < 0)
                    throw new ArgumentOutOfRangeException("value", value, "Row/column banding size must be equal or greater than zero.");

                SetProperty(data => data.RowBandSize = value);
            }
        }

        public int ColumnBandSize
        {
            get
            {
                return Data.ColumnBandSize;
            }
            set
            {
                // Same rule as RowBandSize: negative values throw, zero is allowed.
                if (value < 0)
                    throw new ArgumentOutOfRangeException("value", value, "Row/column banding size must be equal or greater than zero.");

                SetProperty(data => data.ColumnBandSize = value);
            }
        }

        public TableWidth PreferredWidth
        {
            get
            {
                // When no width resolves, the getter reports TableWidth(0, Auto) rather than a
                // default struct.
                var tableWidth = ResolveValue(data => data.PreferredWidth);
                return tableWidth.HasValue ? tableWidth.GetValueOrDefault() : new TableWidth(0, TableWidthUnit.Auto);
            }
            set
            {
                SetProperty(data => data.PreferredWidth = value);
            }
        }

        public HorizontalAlignment Alignment
        {
            get
            {
                return ResolveValue(data => data.Alignment) ?? default(HorizontalAlignment);
            }
            set
            {
                // Any alignment other than Left, Center or Right throws InvalidOperationException
                // and nothing is written.
                if (value != HorizontalAlignment.Left && value != HorizontalAlignment.Center && value != HorizontalAlignment.Right)
                    throw new InvalidOperationException("Table supports only Left, Center and Right horizontal alignment.");

                SetProperty(data => data.Alignment = value);
            }
        }

        public double IndentFromLeft
        {
            get
            {
                return ResolveValue(data => data.IndentFromLeft).GetValueOrDefault();
            }
            set
            {
                SetProperty(data => data.IndentFromLeft = value);
            }
        }

        public Color BackgroundColor
        {
            get
            {
                // Missing shading and shading without a color both resolve to null, which the next
                // line turns into Color.Empty.
                var backgroundColor = ResolveValue(data => data.Shading != null ? data.Shading.Value.Color : null);
                return backgroundColor.HasValue ? backgroundColor.GetValueOrDefault() : Color.Empty;
            }
            set
            {
                // Existing shading keeps its other parts and only its color changes through
                // SetColor; with no shading yet, ShadingData(null, null, value) is created.
                SetProperty(data => data.Shading = data.Shading != null ? data.Shading.Value.SetColor(value) : new ShadingData(null, null, value));
            }
        }

        [System.Diagnostics.DebuggerBrowsable(System.Diagnostics.DebuggerBrowsableState.Never)]
        internal ShadingData? Shading
        {
            set
            {
                SetProperty(data => data.Shading = value);
            }
        }

        public MultipleBorders Borders
        {
            get
            {
                // Reads return null for every index while the stored border array is empty. The
                // first write starts from emptyBordersData, so the setter function always receives
                // a six-entry array.
                if (borders == null)
                {
                    borders = new MultipleBorders(provider, supportedBorderTypes,
                        borderIndex => ResolveValue(data => data.Borders.Length == 0 ? null : data.Borders[borderIndex]),
                        bordersDataSetter => FlyweightUtilities.ExecuteModify(provider, data => { data.Borders = bordersDataSetter(data.Borders.Length == 0 ? emptyBordersData : data.Borders); }));
                }

                return borders;
            }
        }

        /// <summary>
        /// Needed because Positioning never returns null: this reports whether positioning data
        /// actually resolves, rather than only its defaults.
        /// </summary>
        internal bool HasTablePositioning
        {
            get
            {
                return ResolveValue(data => data.Positioning).HasValue;
            }
        }

        public TablePositioning Positioning
        {
            get
            {
                // Reads fall back to emptyPositoningData when nothing is stored. Writes apply the
                // setter function to the stored value, or to that same default if none is stored,
                // and store the result.
                if (positioning == null)
                {
                    positioning = new TablePositioning(provider,
                        () => ResolveValue(data => data.Positioning) ?? emptyPositoningData,
                        positioningDataSetter => FlyweightUtilities.ExecuteModify(provider, data => { data.Positioning = positioningDataSetter(data.Positioning ?? emptyPositoningData); }));
                }

                return positioning;
            }
        }

        public Padding DefaultCellPadding
        {
            get
            {
                // Passes the four resolved sides to Padding in the order Left, Top, Right, Bottom;
                // any side that does not resolve reads as 0.
                return new Padding(DefaultCellPaddingLeft, DefaultCellPaddingTop, DefaultCellPaddingRight, DefaultCellPaddingBottom);
            }
            set
            {
                SetProperty(data => data.DefaultCellPadding = value);
            }
        }

        [System.Diagnostics.DebuggerBrowsable(System.Diagnostics.DebuggerBrowsableState.Never)]
        internal double DefaultCellPaddingLeft
        {
            get
            {
                return ResolveValue(data => data.DefaultCellPaddingLeft).GetValueOrDefault();
            }
        }

        [System.Diagnostics.DebuggerBrowsable(System.Diagnostics.DebuggerBrowsableState.Never)]
        internal double DefaultCellPaddingTop
        {
            get
            {
                return ResolveValue(data => data.DefaultCellPaddingTop).GetValueOrDefault();
            }
        }

        [System.Diagnostics.DebuggerBrowsable(System.Diagnostics.DebuggerBrowsableState.Never)]
        internal double DefaultCellPaddingRight
        {
            get
            {
                return ResolveValue(data => data.DefaultCellPaddingRight).GetValueOrDefault();
            }
        }

        [System.Diagnostics.DebuggerBrowsable(System.Diagnostics.DebuggerBrowsableState.Never)]
        internal double DefaultCellPaddingBottom
        {
            get
            {
                return ResolveValue(data => data.DefaultCellPaddingBottom).GetValueOrDefault();
            }
        }

        public double DefaultCellSpacing
        {
            get
            {
                return ResolveValue(data => data.DefaultCellSpacing).GetValueOrDefault();
            }
            set
            {
                SetProperty(data => data.DefaultCellSpacing = value);
            }
        }

        /// <summary>
        /// Separates an unset spacing from an explicit 0, since DefaultCellSpacing returns 0 in
        /// both cases.
        /// </summary>
        internal bool HasDefaultCellSpacing
        {
            get
            {
                return ResolveValue(data => data.DefaultCellSpacing).HasValue;
            }
        }

        public bool AutomaticallyResizeToFitContents
        {
            get
            {
                // Unlike the other boolean flags, an unresolved value reads as true.
                return ResolveValue(data => data.AutomaticallyResizeToFitContents) ?? true;
            }
            set
            {
                SetProperty(data => data.AutomaticallyResizeToFitContents = value);
            }
        }

        public bool RightToLeft
        {
            get
            {
                return ResolveValue(data => data.RightToLeft).GetValueOrDefault();
            }
            set
            {
                SetProperty(data => data.RightToLeft = value);
            }
        }

        internal Tracking.TableFormatRevision FormatRevision
        {
            get
            {
                Tracking.TableFormatRevision rowRevision = ResolveValue(data => data.FormatRevision);
                if (rowRevision == null)
                    rowRevision = null;
                return rowRevision;
            }
            set
            {
                SetProperty(data => data.FormatRevision = value);
            }
        }

        /// <summary>
        /// Reuses an existing Table-type style named Table Grid, matched case-insensitively, so
        /// repeated calls add no duplicates. Only when none exists is one created from the
        /// TableGrid template and added. The style is then applied, and the options are set to
        /// first row, first column and banded rows.
        /// </summary>
        internal void SetTableGridStyle()
        {
            var tableStyle = (TableStyle)Document.Styles.FirstOrDefault(s => s.StyleType == StyleType.Table && s.Name.Equals("Table Grid", StringComparison.OrdinalIgnoreCase));
            if (tableStyle == null)
                Document.Styles.Add(tableStyle = (TableStyle)RalsaLin.Document.Style.CreateStyle(StyleTemplateType.TableGrid, Document));
            Style = tableStyle;
            StyleOptions = TableStyleOptions.FirstRow | TableStyleOptions.FirstColumn | TableStyleOptions.BandedRows;
        }

        private void SetProperty(Action<TableFormatData> action)
        {
            FlyweightUtilities.ExecuteModify(provider, action);
        }

        public override void ClearFormatting()
        {
            // A format that owns its record gets a fresh empty TableFormatData; one whose provider
            // is a parent instead has the parent's Item set to null.
            if (provider is TableFormatData)
                this.provider = new TableFormatData();
            else
                provider.Item = null;
        }

        /// <summary>
        /// Equal only to another TableFormat sharing the same provider instance; ResolvedEquals is
        /// the comparison of effective values.
        /// </summary>
        public override bool Equals(object obj)
        {
            return this == obj as TableFormat;
        }

        /// <summary>
        /// Compares resolved property values, except Borders and Positioning, which compare the raw
        /// Data fields with ==. Padding is compared both as a whole and per side. Style and
        /// FormatRevision are not part of the comparison. A null item gives false.
        /// </summary>
        internal bool ResolvedEquals(TableFormat item)
        {
            return item != null && Alignment == item.Alignment &&
                   AutomaticallyResizeToFitContents == item.AutomaticallyResizeToFitContents &&
                   BackgroundColor == item.BackgroundColor && Data.Borders == item.Data.Borders &&
                   ColumnBandSize == item.ColumnBandSize && DefaultCellPadding == item.DefaultCellPadding &&
                   DefaultCellPaddingBottom == item.DefaultCellPaddingBottom &&
                   DefaultCellPaddingLeft == item.DefaultCellPaddingLeft &&
                   DefaultCellPaddingRight == item.DefaultCellPaddingRight &&
                   DefaultCellPaddingTop == item.DefaultCellPaddingTop && DefaultCellSpacing == item.DefaultCellSpacing &&
                   HasDefaultCellSpacing == item.HasDefaultCellSpacing && HasTablePositioning == item.HasTablePositioning &&
                   IndentFromLeft == item.IndentFromLeft && Data.Positioning == item.Data.Positioning &&
                   PreferredWidth == item.PreferredWidth &&
                   RightToLeft == item.RightToLeft && RowBandSize == item.RowBandSize &&
                   StyleOptions == item.StyleOptions;
        }

        public override int GetHashCode()
        {
            // Hashes the provider, which matches == comparing provider identity.
            return provider.GetHashCode();
        }

        public static bool operator ==(TableFormat first, TableFormat second)
        {
            // The same instance, including two nulls, is equal; otherwise both must be non-null
            // and share one provider object.
            return ReferenceEquals(first, second) || (!ReferenceEquals(first, null) && !ReferenceEquals(second, null) && ReferenceEquals(first.provider, second.provider));
        }

        public static bool operator !=(TableFormat first, TableFormat second)
        {
            return !(first == second);
        }

        public TableFormat Clone()
        {
            return Clone(false);
        }

        /// <summary>
        /// The copy gets its own cloned record with Document cleared, and that record becomes the
        /// new format's provider. Edits to the clone therefore go through a separate provider from
        /// this format's.
        /// </summary>
        public TableFormat Clone(bool resolveValues)
        {
            var data = Data.Clone(resolveValues, this);
            data.Document = null;
            return new TableFormat(data);
        }

        /// <summary>
        /// Returns default(T) when the provider cannot resolve the value. For nullable T that is
        /// null, which each property's ?? or GetValueOrDefault turns into its own default.
        /// </summary>
        T ResolveValue<T>(Func<TableFormatData, T> resolverFunc)
        {
            T value;
            if (!provider.TryResolve(resolverFunc, out value))
                return default(T);

            return value;
        }
    }
}
