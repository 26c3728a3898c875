/*
 * Holds a table's override values for borders and default cell padding, as a flyweight value owned
 * by a document. Both settable properties pass through ExceptionIfFrozen before writing. The four
 * side getters read one edge out of the padding only when the padding is present and that edge is
 * set. Equality and hashing combine both values with the identity of the owning document.
 * FactoryCore points the base class at the document's cache for this type, while the style and
 * revision hooks return null.
 */
using System.Diagnostics;
using RalsaLin.Office.Document.Utilities.Flyweight;

namespace RalsaLin.Office.Document.StyleImplementation
{
    internal sealed class TableOverrideFormatData : FormatData<TableOverrideFormatData>
    {
        #region State

        private MultipleBordersData borders;
        private Padding? defaultCellPadding;

        #endregion

        #region Properties

        /// <summary>
        /// This data never refers to a style: the getter returns null and the setter discards
        /// whatever is assigned.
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

        /// <summary>
        /// Gets or sets the table borders.
        /// </summary>
        /// <value>
        /// Table border properties.
        /// </value>
        public MultipleBordersData Borders
        {
            get
            {
                return borders;
            }

            set
            {
                // Writes are checked by ExceptionIfFrozen before the field changes, and the same
                // check guards DefaultCellPadding.
                ExceptionIfFrozen();
                borders = value;
            }
        }

        public Padding? DefaultCellPadding
        {
            get
            {
                return defaultCellPadding;
            }

            set
            {
                ExceptionIfFrozen();
                defaultCellPadding = value;
            }
        }

        /// <summary>
        /// Yields a side only when padding is present and that side is flagged as set. For example,
        /// padding with only its top set gives the top value from DefaultCellPaddingTop and null
        /// from the other three getters.
        /// </summary>
        public double? DefaultCellPaddingLeft
        {
            get
            {
                if (defaultCellPadding != null)
                {
                    // The cast unwraps the nullable after the null check. HasLeft then separates a
                    // side that was set from one left unset, and an unset side comes back as null.
                    var padding = (Padding)defaultCellPadding;
                    if (padding.HasLeft)
                    {
                        return padding.Left;
                    }
                }

                return null;
            }
        }

        public double? DefaultCellPaddingTop
        {
            get
            {
                if (defaultCellPadding != null)
                {
                    var padding = (Padding)defaultCellPadding;
                    if (padding.HasTop)
                    {
                        return padding.Top;
                    }
                }

                return null;
            }
        }

        public double? DefaultCellPaddingRight
        {
            get
            {
                if (defaultCellPadding != null)
                {
                    var padding = (Padding)defaultCellPadding;
                    if (padding.HasRight)
                    {
                        return padding.Right;
                    }
                }

                return null;
            }
        }

        public double? DefaultCellPaddingBottom
        {
            get
            {
                if (defaultCellPadding != null)
                {
                    var padding = (Padding)defaultCellPadding;
                    if (padding.HasBottom)
                    {
                        return padding.Bottom;
                    }
                }

                return null;
            }
        }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal bool IsEmpty
        {
            get
            {
                // True only when no border is present and the padding is null. Padding that has
                // every side unset still counts as not empty, because only the nullable itself is
                // tested.
                return !borders.HasSomeBorder && defaultCellPadding == null;
            }
        }

        #endregion

        /// <summary>
        /// Determines whether the specified object is equal to the current object.
        /// </summary>
        /// <param name="item">The object to compare with the current object.</param>
        /// <returns>
        /// true if the specified object is equal to the current object; otherwise, false.
        /// </returns>
        public override bool Equals(TableOverrideFormatData item)
        {
            // The casts to object force a reference comparison, so equal overrides belonging to
            // different documents stay distinct. A null item already fails inside PartiallyEquals,
            // so item.Document is never read.
            return PartiallyEquals(item) && (object)Document == (object)item.Document;
        }

        internal bool PartiallyEquals(TableOverrideFormatData item)
        {
            // Both values are compared with their == operators. For the nullable padding, two
            // nulls compare equal, while null against a value does not.
            return item != null
                && Borders == item.Borders && DefaultCellPadding == item.DefaultCellPadding;
        }

        public override int GetHashCode()
        {
            // Uses the same parts as Equals, XOR-ing the document hash with the two values.
            // Missing padding contributes 0.
            return Document.GetHashCode()
                ^ Borders.GetHashCode()
                ^ ((DefaultCellPadding != null) ? DefaultCellPadding.GetHashCode() : 0);
        }

        public override TableOverrideFormatData Clone()
        {
            // Copies the document reference and both values into a new instance through the
            // property setters, so ExceptionIfFrozen runs on the new object.
            return new TableOverrideFormatData
            {
                Document = Document,
                Borders = Borders,
                DefaultCellPadding = DefaultCellPadding,
            };
        }

        /// <summary>
        /// Gets the factory for this instance.
        /// </summary>
        /// <value>
        /// The factory for this instance.
        /// </value>
        protected override FlyweightFactory<TableOverrideFormatData> FactoryCore
        {
            get
            {
                // Reading this needs Document to be set, since the lookup goes through
                // Document.FormatCache.
                return Document.FormatCache.TableOverrideFormatDataCache;
            }
        }

        public override TableOverrideFormatData RevisionFormatData
        {
            get
            {
                // we don't currently keep any revisions of table overrides
                return null;
            }
        }
    }
}
