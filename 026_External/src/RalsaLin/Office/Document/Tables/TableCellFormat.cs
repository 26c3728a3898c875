/*
 * Holds the formatting of one table cell (preferred width, vertical alignment, padding, borders,
 * background shading and text direction) on top of a TableCellFormatData value. All reads go
 * through a provider's Data, and writes go through SetProperty, which brackets each change with
 * the provider's BeginSetPropertyValue and EndSetPropertyValue calls. The public constructor uses
 * a static provider around fresh data. SetOwner later rebinds the format to a parent-backed
 * PropertyDataProvider and builds the Borders object on that provider. Equality, hashing and Clone
 * all work on the resolved data rather than on the provider instance.
 */
#region Using
using System;
using System.Collections.Generic;
using System.Diagnostics;
using RalsaLin.Office.Document.StyleImplementation;
#endregion

namespace RalsaLin.Office.Document.Tables
{
    /// <summary>
    /// Represents cell formatting in the document  
    /// </summary>
    public sealed class TableCellFormat : Format
    {
        /// <summary>
        /// The order of this array defines the border indexes: index 0 is Top, 3 is Right, and 4
        /// and 5 are the diagonals. TableCellBorderResolver and MultipleBordersData both look up
        /// borders by position in it.
        /// </summary>
        private static readonly SingleBorderType[] supportedBorderTypes = new SingleBorderType[] {
            SingleBorderType.Top, SingleBorderType.Left, SingleBorderType.Bottom, SingleBorderType.Right,
            SingleBorderType.DiagonalDown, SingleBorderType.DiagonalUp
        };
        
        /// <summary>
        /// Shared template sized to the six supported border types. UpdateBorders clones it rather
        /// than handing it out, so this instance itself is never passed to a setter.
        /// </summary>
        private static readonly MultipleBordersData emptyBordersData = new MultipleBordersData(supportedBorderTypes.Length);

        /// <summary>
        /// Source of the cell data and of the document model. It is replaced wholesale by SetOwner.
        /// </summary>
        private IFormatProvider<TableCellFormatData> provider;

        #region Constructors
        /// <summary>
        /// Creates a new instance of the <see cref="TableCellFormat"/> type.
        /// </summary>
        public TableCellFormat()
            : this(new StaticDataProvider<TableCellFormatData>(new TableCellFormatData()))
        {
        }

        internal TableCellFormat(IFormatProvider<TableCellFormatData> provider)
        {
            this.provider = provider;
        }
        #endregion

        private TableCellFormatData Data
        {
            get { return provider.Data; }
        }

        protected override DocumentModel DocumentCore
        {
            get { return provider.DocumentModel; }
        }

        internal void SetOwner(IFormatProvider<TableCellFormatData> parent, ref TableCellFormatData tableCellFormatDataField)
        {
            // The new provider reads and writes through the parent, and the borders object is
            // rebuilt on it. Otherwise Borders would keep resolving and updating through the
            // previous provider.
            this.provider = new PropertyDataProvider<TableCellFormatData>(parent, tableCellFormatDataField);
            // Borders is assigned only here, so a format made by either constructor returns null
            // from Borders until SetOwner has run.
            this.borders = new MultipleBorders(this.provider, supportedBorderTypes, this.ResolveBorder, this.UpdateBorders);
        }

        /// <summary>
        /// Each property write runs its mutation between Begin and End, and End is given the
        /// mutated data. This lets the provider record the change as one model change, even when
        /// the action sets several fields.
        /// </summary>
        private void SetProperty(Action<TableCellFormatData> action)
        {
            ModelChange change = provider.BeginSetPropertyValue();
            action(Data);
            provider.EndSetPropertyValue(change, Data);
        }

        /// <summary>
        /// Gets or sets the preferred width of the cell.
        /// </summary>
        public TableWidth PreferredWidth
        {
            get
            {
                // Unset widths come back as default(TableWidth) through GetValueOrDefault.
                TableWidth value = ResolveValue<TableWidth?>(d => d.PreferredWidth).GetValueOrDefault();
                return value;
            }
            set
            {
                ModelDebug.EnterMethod();
                try
                {
                    SetProperty(data => data.PreferredWidth = value);
                }
                finally
                {
                    ModelDebug.ExitMethod();
                }
            }
        }
      
        public VerticalAlignment VerticalAlignment
        {
            get
            {
                VerticalAlignment value = ResolveValue<VerticalAlignment?>(d => d.VerticalAlignment).GetValueOrDefault();
                return value;
            }
            set
            {
                ModelDebug.EnterMethod();
                try
                {
                    SetProperty(data => data.VerticalAlignment = value);
                }
                finally
                {
                    ModelDebug.ExitMethod();
                }
            }
        }

        public Padding Padding
        {
            get
            {
                // The getter builds its result from the four resolved sides, each 0 when unset,
                // and converts them with the document's unit converter.
                SimplePadding simplePadding = new SimplePadding();
                simplePadding.Left = PaddingLeft;
                simplePadding.Top = PaddingTop;
                simplePadding.Right = PaddingRight;
                simplePadding.Bottom = PaddingBottom;

                return new Padding(simplePadding, DocumentCore.UnitConverter);
            }
            set
            {
                Guard.ArgumentNotNull(value, "Value");

                ModelDebug.EnterMethod();
                try
                {
                    // The value is converted to model units once, before the change starts. All
                    // four sides are then written inside a single SetProperty, so they form one
                    // change.
                    SimplePadding simplePadding = value.ToSimplePadding(DocumentCore.UnitConverter);
                    SetProperty(data =>
                    {
                        data.PaddingLeft = simplePadding.Left;
                        data.PaddingTop = simplePadding.Top;
                        data.PaddingRight = simplePadding.Right;
                        data.PaddingBottom = simplePadding.Bottom;
                    });
                }
                finally
                {
                    ModelDebug.ExitMethod();
                }
            }
        }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private double PaddingLeft
        {
            get
            {
                return ResolveValue<double?>(d => d.PaddingLeft).GetValueOrDefault();
            }
        }
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private double PaddingTop
        {
            get
            {
                return ResolveValue<double?>(d => d.PaddingTop).GetValueOrDefault();
            }
        }
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private double PaddingRight
        {
            get
            {
                return ResolveValue<double?>(d => d.PaddingRight).GetValueOrDefault();
            }
        }
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private double PaddingBottom
        {
            get
            {
                return ResolveValue<double?>(d => d.PaddingBottom).GetValueOrDefault();
            }
        }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private double DefaultCellPaddingLeft
        {
            get
            {
                return 0;
            }
        }
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private double DefaultCellPaddingTop
        {
            get
            {
                return 0;
            }
        }
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private double DefaultCellPaddingRight
        {
            get
            {
                return 0;
            }
        }
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private double DefaultCellPaddingBottom
        {
            get
            {
                return 0;
            }
        }

        
        /// <summary>
        /// Reads are fixed at true, and assignments have no effect on the stored data.
        /// </summary>
        public bool WrapText
        {
            get { return true; }
            set { }
        }

        public bool FitText
        {
            get { return true; }
            set { }
        }

        #region Borders


        public MultipleBorders Borders
        {
            get
            {
                return borders;
            }
        }

        private MultipleBorders borders;

        /// <summary>
        /// Reads one border slot by index from cell data. ResolveBorder passes its Resolve method
        /// to ResolveValue as the resolver function.
        /// </summary>
        internal class TableCellBorderResolver
        {
            readonly int borderIndex;
            public TableCellBorderResolver(int borderIndex)
            {
                this.borderIndex = borderIndex;
            }

            public SingleBorderType BorderType
            {
                get
                {
                    return supportedBorderTypes[borderIndex];
                }
            }

            public SingleBorder? Resolve(TableCellFormatData data)
            {
                // An unset slot yields null, not a default border, so callers can tell "no border"
                // apart from a border with default settings.
                if (!data.Borders.Borders[borderIndex].HasValue)
                    return null;

                var simpleBorder = data.Borders.Borders[borderIndex].Value;
                // The stored border is wrapped together with the unit converter used to express
                // it.
                return new SingleBorder(simpleBorder, DocumentModel.UnitConverter);
            }
        }

        private SingleBorder? ResolveBorder(int borderIndex)
        {
            TableCellBorderResolver resolver = new TableCellBorderResolver(borderIndex);
            SingleBorder? value = ResolveValue<SingleBorder?>(resolver.Resolve);
            return value;
        }

        /// <summary>
        /// Called by MultipleBorders with a function that returns the updated border data. The
        /// whole update runs as one property change.
        /// </summary>
        private void UpdateBorders(External.Func<MultipleBordersData, MultipleBordersData> bordersDataSetter)
        {
            SetProperty(data =>
            {
                MultipleBordersData bordersData = data.Borders;
                // Empty border data is replaced by a fresh six-slot copy of the template, so the
                // setter can address any supported border index.
                if (bordersData.IsEmpty)
                    bordersData = emptyBordersData.Clone();
                data.Borders = bordersDataSetter(bordersData);
            });
        }
        #endregion

        #region Background


        /// <summary>
        /// Gets or sets the background color.
        /// </summary>
        /// <value>An object which represents the background color of the table cell.</value>
        public Color BackgroundColor
        {
            get
            {
                // With no stored background, this returns default(Color).
                return ResolveValue<Color?>(d => d.Background).GetValueOrDefault();
            }
            set
            {
                ModelDebug.EnterMethod();
                try
                {
                    SetProperty(data =>
                    {
                        // When no shading is stored, a default ShadingData is used as the base.
                        // Only its background is then replaced, and any other shading fields
                        // already stored are kept.
                        data.Shading = data.Shading.GetValueOrDefault().SetBackground(value);
                    });
                }
                finally
                {
                    ModelDebug.ExitMethod();
                }
            }
        }

        /// <summary>
        /// Write-only entry that replaces the whole shading value, including setting it to null, as
        /// one change.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal ShadingData? Shading
        {
            set
            {
                ModelDebug.EnterMethod();
                try
                {
                    SetProperty(data => data.Shading = value);
                }
                finally
                {
                    ModelDebug.ExitMethod();
                }
            }
        }

        #endregion

        public TableCellTextDirection TextDirection
        {
            get
            {
                // An unset direction resolves to the enum's default value.
                return ResolveValue<TableCellTextDirection?>(d => d.TextDirection).GetValueOrDefault();
            }
            set
            {
                ModelDebug.EnterMethod();
                try
                {
                    SetProperty(data => data.TextDirection = value);
                }
                finally
                {
                    ModelDebug.ExitMethod();
                }
            }
        }

        #region Methods
        public override void ClearFormatting()
        {
        }

        public override bool Equals(object obj)
        {
            // The as cast makes both null and objects of any other type compare as not equal.
            TableCellFormat tableCellFormat = obj as TableCellFormat;
            if (object.ReferenceEquals(tableCellFormat, null))
                return false;
            TableCellFormatData data = Data;
            // Equality depends only on the data, so two formats backed by different providers are
            // equal when their data is equal. GetHashCode uses the same data, so the two stay
            // consistent.
            return object.Equals(data, tableCellFormat.Data);
        }

        public override int GetHashCode()
        {
            return Data.GetHashCode();
        }

        public static bool operator ==(TableCellFormat first, TableCellFormat second)
        {
            // A null first operand equals only a null second operand. A null second operand with a
            // non-null first one reaches Equals, which returns false.
            if (object.ReferenceEquals(first, null))
                return object.ReferenceEquals(second, null);
            return first.Equals(second);
        }

        public static bool operator !=(TableCellFormat first, TableCellFormat second)
        {
            return !(first == second);
        }
        #endregion

        /// <summary>
        /// Returns a copy of the TableCellFormat object.
        /// </summary>
        public TableCellFormat Clone()
        {
            // The clone gets its own static provider around the current Data. It is not attached
            // to this format's owner, and its Borders is null until SetOwner is called on it.
            return new TableCellFormat(new StaticDataProvider<TableCellFormatData>(Data));
        }

        /// <summary>
        /// No inheritance lookup happens here: the selector is applied directly to this format's
        /// own Data.
        /// </summary>
        private T ResolveValue<T>(External.Func<TableCellFormatData, T> resolverFunc)
        {
            return resolverFunc(Data);
        }
    }
}
