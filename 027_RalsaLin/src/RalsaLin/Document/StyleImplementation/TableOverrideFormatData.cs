namespace RalsaLin.Document.StyleImplementation
{
    using System.Diagnostics;

    using RalsaLin.Document.Utilities.Flyweight;

    /// <summary>
    /// Encapsulates table properties which can be applied on a table with use of the <see cref="TableProperties"/>, 
    /// but table look setting can be changed.
    /// It is not intended to be used directly, but as a value for <see cref="TableFormatData"/> property.
    /// </summary>
    internal sealed class TableOverrideFormatData : FormatData<TableOverrideFormatData>
    {
        /// <summary>
        /// Backing value for <see cref="Borders"/>.
        /// </summary>
        private MultipleBordersData borders;

        /// <summary>
        /// Backing value for <see cref="DefaultCellPadding"/>.
        /// </summary>
        private Padding? defaultCellPadding;

        /// <summary>
        /// Overrides have no style, so a style assigned here is dropped silently and reading it
        /// always gives null.
        /// </summary>
        protected override Style StyleCore
        {
            // Table overrides doesn't support styles.
            get
            {
                return null;
            }

            set
            {
            }
        }

        /// <summary>
        /// Gets or sets the borders formatting.
        /// </summary>
        public MultipleBordersData Borders
        {
            get
            {
                return this.borders;
            }
            set
            {
                // Frozen instances are shared by the flyweight cache, so every setter refuses to
                // change one.
                ExceptionIfFrozen();
                this.borders = value;
            }
        }

        /// <summary>
        /// Gets or sets the default cell padding.
        /// </summary>
        public Padding? DefaultCellPadding
        {
            get
            {
                return this.defaultCellPadding;
            }
            set
            {
                ExceptionIfFrozen();
                this.defaultCellPadding = value;
            }
        }

        /// <summary>
        /// Gets the <see cref="Padding.Left"/> value of <see cref="DefaultCellPadding"/>.
        /// </summary>
        public double? DefaultCellPaddingLeft
        {
            // Null means either no padding at all or padding that leaves the left side unset;
            // callers cannot tell the two apart.
            get 
            {               
                if (this.defaultCellPadding.HasValue)
                {
                    var padding = this.defaultCellPadding.Value;
                    if (padding.HasLeft)
                    {
                        return padding.Left;
                    }
                }

                return null;
            }
        }

        /// <summary>
        /// Gets the <see cref="Padding.Top"/> value of <see cref="DefaultCellPadding"/>.
        /// </summary>
        public double? DefaultCellPaddingTop
        {
            get
            {
                if (this.defaultCellPadding.HasValue)
                {
                    var padding = this.defaultCellPadding.Value;
                    if (padding.HasTop)
                    {
                        return padding.Top;
                    }
                }

                return null;
            }
        }

        /// <summary>
        /// Gets the <see cref="Padding.Right"/> value of <see cref="DefaultCellPadding"/>.
        /// </summary>
        public double? DefaultCellPaddingRight
        {
            get
            {
                if (this.defaultCellPadding.HasValue)
                {
                    var padding = this.defaultCellPadding.Value;
                    if (padding.HasRight)
                    {
                        return padding.Right;
                    }
                }

               return null;
            }
        }

        /// <summary>
        /// Gets the <see cref="Padding.Bottom"/> value of <see cref="DefaultCellPadding"/>.
        /// </summary>
        public double? DefaultCellPaddingBottom
        {
            get
            {
                if (this.defaultCellPadding.HasValue)
                {
                    var padding = this.defaultCellPadding.Value;
                    if (padding.HasBottom)
                    {
                        return padding.Bottom;
                    }
                }

               return null;
            }
        }

        /// <summary>
        /// An override with no border and no padding carries nothing and can be treated as absent.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal bool IsEmpty => !this.borders.HasSomeBorder && !this.defaultCellPadding.HasValue;

        /// <summary>
        /// Determines whether each property of this item equals to the corresponding property of the 
        /// other item. Indexed values are compared by equality of their key and values.
        /// </summary>
        public override bool Equals(TableOverrideFormatData item) =>
            this.PartiallyEquals(item) && this.Document == item.Document;

        /// <summary>
        /// Compares content only and ignores Document, so overrides from different documents can
        /// match here while Equals tells them apart.
        /// </summary>
        internal bool PartiallyEquals(TableOverrideFormatData item) =>
            item != null &&
            this.Borders == item.Borders &&
            this.DefaultCellPadding == item.DefaultCellPadding;

        /// <summary>
        /// Gets the hash code calculated from the properties of this instance.
        /// </summary>
        public override int GetHashCode() =>
            this.Document.GetHashCode() ^
            this.Borders.GetHashCode() ^
            (this.DefaultCellPadding.HasValue ? this.DefaultCellPadding.GetHashCode() : 0);

        /// <summary>
        /// Clones the content.
        /// </summary>
        public override TableOverrideFormatData Clone() =>
            new TableOverrideFormatData
            {
                Document = this.Document,
                Borders = this.Borders,
                DefaultCellPadding = this.DefaultCellPadding,
            };

        /// <summary>
        /// Instances are shared through the document's format cache, so Document must be set before
        /// the cache is used.
        /// </summary>
        protected override FlyweightFactory<TableOverrideFormatData> FactoryCore =>
            this.Document.FormatCache.TableOverrideFormatDataCache;

        /// <summary>
        /// Overrides keep no revision data.
        /// </summary>
        public override TableOverrideFormatData RevisionFormatData => null;
    }
}
