namespace RalsaLin.Document.StyleImplementation
{
    using RalsaLin.Document.Tables;
    using RalsaLin.Document.Tracking;
    using RalsaLin.Document.Utilities.Flyweight;

    /// <summary>
    /// Holds the formatting set directly on a table row; a null value means the row does not define
    /// that setting and it may be looked up elsewhere.
    /// </summary>
    internal sealed class TableRowFormatData : FormatData<TableRowFormatData>
    {
        /// <summary>
        /// Height of table row.
        /// </summary>
        private TableRowHeight? height;

        /// <summary>
        /// Backing value for <see cref="AllowBreakAcrossPages"/> option, which determines whether the table row
        /// is allowed to be split across a table - possible values: <c>true</c>, <c>false</c> or <c>null</c> (not defined).
        /// </summary>
        private bool? allowBreakAcrossPages;

        /// <summary>
        /// Backing value for <see cref="RepeatOnEachPage"/> option, which determines whether the table row is a
        /// table header row - possible values: <c>true</c>, <c>false</c> or <c>null</c> (not defined).
        /// </summary>
        private bool? repeatOnEachPage;

        /// <summary>
        /// Backing value for <see cref="Hidden"/> option, which determines whether the row is hidden.
        /// </summary>
        private bool? hidden;
        
        /// <summary>
        /// Row format revision.
        /// </summary>
        private TableRowFormatRevision rowFormatRevision;

        /// <summary>
        /// Backing value for the <see cref="GridBefore"/>.
        /// </summary>
        private int? gridBefore;

        /// <summary>
        /// Backing value for the <see cref="GridAfter"/>.
        /// </summary>
        private int? gridAfter;

        /// <summary>
        /// Backing value for the <see cref="WBefore"/>.
        /// </summary>
        private TableWidth? wBefore;

        /// <summary>
        /// Backing value for the <see cref="WAfter"/>.
        /// </summary>
        private TableWidth? wAfter;

        /// <summary>
        /// Table row revision.
        /// </summary>
        private Revision revision;

        /// <summary>
        /// A style assigned here is ignored, and reading it always returns null.
        /// </summary>
        protected override Style StyleCore
        {
            // Tables don't support named styles.
            get
            {
                return null;
            }

            set
            {
            }
        }

        /// <summary>
        /// Gets or sets height of table row.
        /// </summary>
        public TableRowHeight? Height
        {
            get
            {
                return this.height;
            }
            set
            {
                // Frozen instances are shared through the flyweight cache, so every setter throws
                // instead of changing one.
                ExceptionIfFrozen();
                this.height = value;
            }
        }

        /// <summary>
        /// Gets or sets the setting determining whether the table row is allowed to be split across a table 
        /// (<c>true</c>), or not (<c>false</c>). Value <c>null</c> means that this option is not defined.
        /// </summary>
        public bool? AllowBreakAcrossPages
        {
            get
            {
                return this.allowBreakAcrossPages;
            }
            set
            {
                ExceptionIfFrozen();
                this.allowBreakAcrossPages = value;
            }
        }

        /// <summary>
        /// Gets or sets the setting determining whether the table row is a table header row (<c>true</c>)
        /// or not (<c>false</c>). Value <c>null</c> means that this option is not defined.
        /// </summary>
        public bool? RepeatOnEachPage
        {
            get
            {
                return this.repeatOnEachPage;
            }
            set
            {
                ExceptionIfFrozen();
                this.repeatOnEachPage = value;
            }
        }

        /// <summary>
        /// Gets or sets the setting determining whether the table row is hidden or not.
        /// Value <c>null</c> means that this option is not defined.
        /// </summary>
        public bool? Hidden
        {
            get
            {
                return this.hidden;
            }
            set
            {
                ExceptionIfFrozen();
                this.hidden = value;
            }
        }
        
        /// <summary>
        /// Gets or sets the <see cref="TableRowFormatRevision"/> of this <see cref="TableRowFormatData"/>.
        /// </summary>
        public TableRowFormatRevision RowFormatRevision
        {
            get 
            {
                return this.rowFormatRevision;
            }
            set
            {
                ExceptionIfFrozen();
                this.rowFormatRevision = value;
            }
        }

        /// <summary>
        /// Gets or sets the number of columns left empty prior to the first cell in the row 
        /// due to a horizontal merge.
        /// </summary>
        public int? GridBefore
        {
            get
            {
                return this.gridBefore;
            }
            set
            {
                ExceptionIfFrozen();
                this.gridBefore = value;
            }
        }

        /// <summary>
        /// Gets or sets the number layout columns left empty after the last cell in the
        /// row due to a horizontal merge.
        /// </summary>
        public int? GridAfter
        {
            get
            {
                return this.gridAfter;
            }
            set
            {
                ExceptionIfFrozen();
                this.gridAfter = value;
            }

        }
        
        /// <summary>
        /// Gets or sets the preferred width of the layout columns left empty prior to the
        /// first cell in the row due to a horizontal merge.
        /// </summary>
        public TableWidth? WBefore
        {
            get
            {
                return this.wBefore;
            }
            set
            {
                ExceptionIfFrozen();
                this.wBefore = value;
            }
        }

        /// <summary>
        /// Gets or sets the preferred width of the layout columns left empty after the last cell in the
        /// row due to a horizontal merge.
        /// </summary>
        public TableWidth? WAfter
        {
            get
            {
                return this.wAfter;
            }
            set
            {
                ExceptionIfFrozen();
                this.wAfter = value;
            }
        }
        
        /// <summary>
        /// Gets or sets table row revision tracking structural changes.
        /// </summary>
        public Revision RowRevision
        {
            get
            {
                return this.revision;
            }
            set
            {
                ExceptionIfFrozen();
                this.revision = value;
            }
        }

        protected override FlyweightFactory<TableRowFormatData> FactoryCore =>
            this.Document.FormatCache.TableRowFormatDataCache;

        /// <summary>
        /// The revision's stored format, or null when the row has no format revision.
        /// </summary>
        public override TableRowFormatData RevisionFormatData =>
            ((IFlyweightProvider<TableRowFormatData>)this.rowFormatRevision)?.Item;

        /// <summary>
        /// Clones the content.
        /// </summary>
        /// <returns>Cloned item.</returns>
        public override TableRowFormatData Clone() =>
            new TableRowFormatData
            {
                Document = this.Document,
                Height = this.Height,
                AllowBreakAcrossPages = this.AllowBreakAcrossPages,
                RepeatOnEachPage = this.RepeatOnEachPage,
                Hidden = this.Hidden,
                GridBefore = this.GridBefore,
                GridAfter = this.GridAfter,
                WBefore = this.WBefore,
                WAfter = this.WAfter,
                RowFormatRevision = this.RowFormatRevision?.Clone(),
                RowRevision = this.RowRevision?.Clone()
            };

        /// <summary>
        /// With resolveValues the copy reads effective values from source rather than the values
        /// stored here; Document still comes from this instance.
        /// </summary>
        public TableRowFormatData Clone(bool resolveValues, TableRowFormat source)
        {
            if (!resolveValues)
            {
                return this.Clone();
            }

            return new TableRowFormatData
            {
                Height = source.Height,
                AllowBreakAcrossPages = source.AllowBreakAcrossPages,
                RepeatOnEachPage = source.RepeatOnEachPage,
                Hidden = source.Hidden,
                GridBefore = source.GridBefore,
                GridAfter = source.GridAfter,
                WBefore = source.WBefore,
                WAfter = source.WAfter,
                RowFormatRevision = source.RowFormatRevision?.Clone(),
                RowRevision = source.RowRevision?.Clone(),
                Document = this.Document,
            };
        }

        /// <summary>
        /// Document is part of the hash because Equals also compares it.
        /// </summary>
        public override int GetHashCode() =>
            this.Document.GetHashCode() ^
            this.Height.GetHashCode() ^
            this.AllowBreakAcrossPages.GetHashCode() ^
            this.RepeatOnEachPage.GetHashCode() ^
            this.Hidden.GetHashCode() ^
            this.GridBefore.GetHashCode() ^
            this.GridAfter.GetHashCode() ^
            this.WBefore.GetHashCode() ^
            this.WAfter.GetHashCode() ^
            (this.RowRevision?.GetHashCode() ?? 0) ^
            (this.RowFormatRevision?.GetHashCode() ?? 0);

        /// <summary>
        /// Determines whether each property of this item equals to the corresponding property of the 
        /// other item. Indexed values are compared by equality of their key and values.
        /// </summary>
        /// <param name="item">Other item.</param>
        /// <returns><c>true</c> if all properties are equal; <c>false</c> otherwise.</returns>
        public override bool Equals(TableRowFormatData item) =>
            this.StructurallyEquals(item) && this.Document == item.Document;

        /// <summary>
        /// Fills only settings that are still null here, so values already set on this instance
        /// win. Example: with Height set here and Hidden set only in other, Height stays and Hidden
        /// is copied in.
        /// </summary>
        internal void Merge(TableRowFormatData other)
        {
            if (other == null)
            {
                return;
            }

            // Document is adopted only when missing, so the merged data can still reach its format
            // cache.
            if (this.Document == null)
            {
                this.Document = other.Document;
            }

            if (!this.Height.HasValue)
            {
                this.Height = other.Height;
            }

            if (!this.AllowBreakAcrossPages.HasValue)
            {
                this.AllowBreakAcrossPages = other.AllowBreakAcrossPages;
            }

            if (!this.RepeatOnEachPage.HasValue)
            {
                this.RepeatOnEachPage = other.RepeatOnEachPage;
            }

            if (!this.Hidden.HasValue)
            {
                this.Hidden = other.Hidden;
            }

            if (!this.GridBefore.HasValue)
            {
                this.GridBefore = other.GridBefore;
            }

            if (!this.GridAfter.HasValue)
            {
                this.GridAfter = other.GridAfter;
            }

            if (!this.WBefore.HasValue)
            {
                this.WBefore = other.WBefore;
            }
             
            if (!this.WAfter.HasValue)
            {
                this.WAfter = other.WAfter;
            }

            // Revisions are cloned so the merged data never shares revision objects with other.
            if (this.RowFormatRevision == null)
            {
                this.RowFormatRevision = other.RowFormatRevision?.Clone();
            }

            if (this.RowRevision == null)
            {
                this.RowRevision = other.RowRevision?.Clone();
            }
        }

        /// <summary>
        /// Determines whether each property of this item equals to the corresponding property of the 
        /// other item. Indexed values are compared by equality of their key and values.
        /// </summary>
        /// <param name="item">Other item.</param>
        /// <returns><c>true</c> if all properties are equal; <c>false</c> otherwise.</returns>
        internal bool StructurallyEquals(TableRowFormatData item) =>
            item != null &&
            this.Height == item.Height &&
            this.AllowBreakAcrossPages == item.AllowBreakAcrossPages &&
            this.RepeatOnEachPage == item.RepeatOnEachPage &&
            this.Hidden == item.Hidden &&
            this.GridBefore == item.GridBefore &&
            this.GridAfter == item.GridAfter &&
            this.WBefore == item.WBefore &&
            this.WAfter == item.WAfter &&
            Equals(this.RowRevision, item.RowRevision) &&
            Equals(this.RowFormatRevision, item.RowFormatRevision);
    }
}
