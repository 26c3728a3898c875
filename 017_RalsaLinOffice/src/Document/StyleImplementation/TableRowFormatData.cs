/*
 * Holds a table row's nullable formatting values and its two revision records as a flyweight owned
 * by a document, and every setter goes through ExceptionIfFrozen. Null means unset, and Merge
 * relies on this to fill gaps from another instance without overwriting values already set. The
 * two Clone overloads build a fresh copy, either from this instance or from a TableRowFormat
 * source. Equality is split in two: StructurallyEquals compares values only, while Equals also
 * requires the same document reference. RevisionFormatData exposes the data carried by the row
 * format revision, and FactoryCore points at the document's cache.
 */
using RalsaLin.Office.Document.Tables;
using RalsaLin.Office.Document.Tracking;
using RalsaLin.Office.Document.Utilities.Flyweight;
using TableWidth = RalsaLin.Office.Document.Tables.TableWidth;

namespace RalsaLin.Office.Document.StyleImplementation
{
    internal sealed class TableRowFormatData : FormatData<TableRowFormatData>
    {
        #region State

        /// <summary>
        /// Every value is nullable so that null can mean "not set on this row"; Merge and
        /// StructurallyEquals both depend on that.
        /// </summary>
        private TableRowHeight? height;
        private bool? allowBreakAcrossPages;
        private bool? repeatOnEachPage;
        private bool? hidden;
        /// <summary>
        /// There are two separate revision slots: rowFormatRevision feeds RevisionFormatData, while
        /// revision is exposed as RowRevision.
        /// </summary>
        private TableRowFormatRevision rowFormatRevision;
        private int? gridBefore;
        private int? gridAfter;
        private TableWidth? wBefore;
        private TableWidth? wAfter;
        private Revision revision;

        #endregion

        /// <summary>
        /// Row formatting never refers to a style: the getter returns null and the setter ignores
        /// its value.
        /// </summary>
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

        public TableRowHeight? Height
        {
            get
            {
                return height;
            }

            set
            {
                // ExceptionIfFrozen runs before every field write in this class, including the
                // writes made by Merge and by the Clone initializers.
                ExceptionIfFrozen();
                height = value;
            }
        }

        public bool? AllowBreakAcrossPages
        {
            get
            {
                return allowBreakAcrossPages;
            }

            set
            {
                ExceptionIfFrozen();
                allowBreakAcrossPages = value;
            }
        }

        public bool? RepeatOnEachPage
        {
            get
            {
                return repeatOnEachPage;
            }

            set
            {
                ExceptionIfFrozen();
                repeatOnEachPage = value;
            }
        }

        public bool? Hidden
        {
            get
            {
                return hidden;
            }

            set
            {
                ExceptionIfFrozen();
                hidden = value;
            }
        }

        public TableRowFormatRevision RowFormatRevision
        {
            get
            {
                return rowFormatRevision;
            }

            set
            {
                ExceptionIfFrozen();
                rowFormatRevision = value;
            }
        }


        public int? GridBefore
        {
            get
            {
                return gridBefore;
            }
            set
            {
                ExceptionIfFrozen();
                gridBefore = value;
            }
        }

        public int? GridAfter
        {
            get
            {
                return gridAfter;
            }
            set
            {
                ExceptionIfFrozen();
                gridAfter = value;
            }
        }

        public TableWidth? WBefore
        {
            get
            {
                return wBefore;
            }
            set
            {
                ExceptionIfFrozen();
                wBefore = value;
            }
        }

        public TableWidth? WAfter
        {
            get
            {
                return wAfter;
            }
            set
            {
                ExceptionIfFrozen();
                wAfter = value;
            }
        }

        public Revision RowRevision
        {
            get
            {
                return revision;
            }

            set
            {
                ExceptionIfFrozen();
                revision = value;
            }
        }

        /// <summary>
        /// Gets the factory for this instance.
        /// </summary>
        /// <value>
        /// The factory for this instance.
        /// </value>
        protected override FlyweightFactory<TableRowFormatData> FactoryCore
        {
            get
            {
                return Document.FormatCache.TableRowFormatDataCache;
            }
        }

        public override TableRowFormatData RevisionFormatData
        {
            get
            {
                // The cast exposes the revision's flyweight Item, which is the row format data the
                // revision carries. With no revision, the ?. operator yields null instead of
                // throwing.
                return ((IFlyweightProvider<TableRowFormatData>)rowFormatRevision)?.Item;
            }
        }

        public override TableRowFormatData Clone()
        {
            // Nullable value fields are assigned directly. Both revision objects go through their
            // own Clone rather than being assigned as they are.
            return new TableRowFormatData
            {
                Document = Document,
                Height = Height,
                AllowBreakAcrossPages = AllowBreakAcrossPages,
                RepeatOnEachPage = RepeatOnEachPage,
                Hidden = Hidden,
                GridBefore = GridBefore,
                GridAfter = GridAfter,
                WBefore = WBefore,
                WAfter = WAfter,
                RowFormatRevision = RowFormatRevision?.Clone(),
                RowRevision = RowRevision?.Clone(),
            };
        }

        /// <summary>
        /// With resolveValues false, source is ignored and this instance is copied. With true,
        /// every value is taken from source, and only Document comes from this instance, so the
        /// copy stays tied to this document's cache.
        /// </summary>
        public TableRowFormatData Clone(bool resolveValues, TableRowFormat source)
        {
            if (!resolveValues)
            {
                return Clone();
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
                Document = Document,
            };
        }

        public override int GetHashCode()
        {
            // Nullable GetHashCode returns 0 for an unset value, and the ?? 0 does the same for
            // missing revisions, so unset fields drop out of the XOR. The same parts are mixed in
            // as Equals compares.
            return Document.GetHashCode()
                ^ Height.GetHashCode()
                ^ AllowBreakAcrossPages.GetHashCode()
                ^ RepeatOnEachPage.GetHashCode()
                ^ Hidden.GetHashCode()
                ^ GridBefore.GetHashCode()
                ^ GridAfter.GetHashCode()
                ^ WBefore.GetHashCode()
                ^ WAfter.GetHashCode()
                ^ (RowRevision?.GetHashCode() ?? 0)
                ^ (RowFormatRevision?.GetHashCode() ?? 0)
                ;
        }

        public override bool Equals(TableRowFormatData item)
        {
            // The object casts force a reference comparison of the documents. A null item already
            // fails in StructurallyEquals, so item.Document is never read.
            return StructurallyEquals(item) && (object)Document == (object)item.Document;
        }

        /// <summary>
        /// Fills only the fields that are still null here, taking them from other, so values
        /// already set on this instance win. For example, if Height is unset and Hidden is true
        /// here, and other has Height set and Hidden false, the result takes other's Height and
        /// keeps Hidden true. A null other leaves everything unchanged.
        /// </summary>
        internal void Merge(TableRowFormatData other)
        {
            if (other == null)
            {
                return;
            }

            // The document is adopted only when this instance has none.
            if (Document == null)
            {
                Document = other.Document;
            }

            if (Height == null)
            {
                Height = other.Height;
            }

            if (AllowBreakAcrossPages == null)
            {
                AllowBreakAcrossPages = other.AllowBreakAcrossPages;
            }

            if (RepeatOnEachPage == null)
            {
                RepeatOnEachPage = other.RepeatOnEachPage;
            }

            if (Hidden == null)
            {
                Hidden = other.Hidden;
            }

            if (GridBefore == null)
            {
                GridBefore = other.GridBefore;
            }

            if (GridAfter == null)
            {
                GridAfter = other.GridAfter;
            }

            if (WBefore == null)
            {
                WBefore = other.WBefore;
            }

            if (WAfter == null)
            {
                WAfter = other.WAfter;
            }

            if (RowFormatRevision == null)
            {
                // Revisions taken from other are cloned before being stored, in the same way that
                // Clone treats them.
                RowFormatRevision = other.RowFormatRevision?.Clone();
            }

            if (RowRevision == null)
            {
                RowRevision = other.RowRevision?.Clone();
            }
        }

        /// <summary>
        /// Determines whether the specified object is structurally equal to the current object.
        /// </summary>
        /// <param name="item">The object to compare with the current object.</param>
        /// <returns>
        /// true if the specified object is structurally equal to the current object; otherwise, false.
        /// </returns>
        internal bool StructurallyEquals(TableRowFormatData item)
        {
            // Nullable == is lifted: two nulls are equal, and null against a value is not. The
            // two-argument Equals here is object.Equals, which treats two null revisions as equal
            // and otherwise calls the revision's own Equals.
            return item != null
                && Height == item.Height
                && AllowBreakAcrossPages == item.AllowBreakAcrossPages
                && RepeatOnEachPage == item.RepeatOnEachPage
                && Hidden == item.Hidden
                && GridBefore == item.GridBefore
                && GridAfter == item.GridAfter
                && WBefore == item.WBefore
                && WAfter == item.WAfter
                && Equals(RowRevision, item.RowRevision)
                && Equals(RowFormatRevision, item.RowFormatRevision);
        }
    }
}
