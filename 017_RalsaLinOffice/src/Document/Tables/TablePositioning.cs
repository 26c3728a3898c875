/*
 * Exposes a table's floating-position settings without storing any of them. Every read calls
 * dataGetter for the current TablePositioningData, and every write passes dataSetter a function
 * that maps the current data to updated data. The position setters check the anchor before
 * anything is written. ClearPositioning goes past the getter and setter and clears the whole
 * Positioning entry on the provider's table format data. Equality compares providers, so two
 * instances built over the same provider are equal.
 */
using System;
using System.ComponentModel;
using System.Diagnostics;
using System.Diagnostics.CodeAnalysis;
using RalsaLin.Office.Document.StyleImplementation;
using RalsaLin.Office.Document.Utilities.Flyweight;

namespace RalsaLin.Office.Document.Tables
{
    /// <summary>
    /// Represents the positioning information for a table.
    /// </summary>
    public sealed class TablePositioning
    {
        #region private fields
        private readonly object provider; // IFormatProvider<TableFormatData>
        private readonly Func<TablePositioningData> dataGetter;
        /// <summary>
        /// Takes the update as a function from current data to new data; the Set methods on
        /// TablePositioningData return the resulting value.
        /// </summary>
        private readonly Action<Func<TablePositioningData, TablePositioningData>> dataSetter;
        #endregion

        #region constructors

        internal TablePositioning(object provider, Func<TablePositioningData> dataGetter, Action<Func<TablePositioningData, TablePositioningData>> dataSetter)
        {
            this.provider = provider;
            this.dataGetter = dataGetter;
            this.dataSetter = dataSetter;
        }

        #endregion

        #region public properties

        internal bool AllowOverflow
        {
            // A null value means the setting is unset, and the getter then reports true.
            get => this.dataGetter().AllowOverflow ?? true;
            set => this.dataSetter(x => x.SetAllowOverflow(value));
        }

        /// <summary>
        /// Gets or sets position of the table horizontally.
        /// </summary>
        public HorizontalPosition HorizontalPosition
        {
            get => this.dataGetter().HorizontalPosition;
            set
            {
                // An anchor outside Margin, Page or Column throws before dataSetter runs, so
                // stored data never gets that anchor.
                if (value.RelativeTo != HorizontalPositionAnchor.Margin && /* Default */
                    value.RelativeTo != HorizontalPositionAnchor.Page &&
                    value.RelativeTo != HorizontalPositionAnchor.Column)
                {
                    throw new ArgumentException("Table can be horizontally positioned only relative to Page, Margin or Column.", nameof(value));
                }

                this.dataSetter(x => x.SetHorizontalPosition(value));
            }
        }

        /// <summary>
        /// Gets or sets position of the table horizontally base.
        /// </summary>
        [Obsolete("Use 'GemBox.Document.Tables.TablePositioning.HorizontalPosition' property instead. To change horizontal position base, use new instance of 'GemBox.Document.HorizontalPosition' struct.", true)]
        [EditorBrowsable(EditorBrowsableState.Never)]
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        public HorizontalPositionAnchor HorizontalRelativeTo
        {
            get => HorizontalPosition.RelativeTo;
            // Keeps the current offset, replaces only the anchor, and assigns through
            // HorizontalPosition, so the anchor check still applies. Because the attribute is
            // marked as an error, any use of this property fails to compile.
            set => HorizontalPosition = HorizontalPosition.SetRelativeTo(value);
        }

        /// <summary>
        /// Gets or sets position of the table vertically.
        /// </summary>
        public VerticalPosition VerticalPosition
        {
            get => this.dataGetter().VerticalPosition;
            set
            {
                // Only Page, Margin or Paragraph pass; anything else throws, and the stored data
                // is left unchanged.
                if (value.RelativeTo != VerticalPositionAnchor.Page &&
                    value.RelativeTo != VerticalPositionAnchor.Margin && /* Default */
                    value.RelativeTo != VerticalPositionAnchor.Paragraph)
                {
                    throw new ArgumentException("Table can be vertically positioned only relative to Page, Margin or Paragraph.", nameof(value));
                }

                this.dataSetter(x => x.SetVerticalPosition(value));
            }
        }

        /// <summary>
        /// Gets or sets position of the table vertically base.
        /// </summary>
        [Obsolete("Use 'GemBox.Document.Tables.TablePositioning.VerticalPosition' property instead. To change vertical position base, use new instance of 'GemBox.Document.VerticalPosition' struct.", true)]
        [EditorBrowsable(EditorBrowsableState.Never)]
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        public VerticalPositionAnchor VerticalRelativeTo
        {
            get => VerticalPosition.RelativeTo;
            // Replaces only the anchor and assigns through VerticalPosition, so the same Page,
            // Margin or Paragraph check applies.
            set => VerticalPosition = VerticalPosition.SetRelativeTo(value);
        }

        /// <summary>
        /// Distance between the border of the table and surrounding text.
        /// </summary>
        public Padding DistanceFromSurroundingText
        {
            get => this.dataGetter().DistanceFromSurroundingText;
            set => this.dataSetter(x => x.SetDistanceFromSurroundingText(value));
        }

        #endregion

        /// <summary>
        /// Sets the table format's Positioning to null rather than resetting each value. The cast
        /// throws InvalidCastException if the provider does not implement
        /// IFormatProvider&lt;TableFormatData&gt;.
        /// </summary>
        public void ClearPositioning() => ((IFormatProvider<TableFormatData>)this.provider).ExecuteModify(data => data.Positioning = null);

        #region object overrides

        /// <summary>
        /// Hands the work to operator ==; an obj that is not a TablePositioning becomes null and
        /// compares unequal, because this is never null.
        /// </summary>
        public override bool Equals(object obj) => this == (obj as TablePositioning);

        /// <summary>
        /// Built from the provider alone, matching operator ==, so equal instances always produce
        /// equal hashes.
        /// </summary>
        public override int GetHashCode() => this.provider.GetHashCode();

        /// <summary>
        /// Two nulls are equal and one null is unequal. Otherwise the providers are compared as
        /// object references, not through Equals.
        /// </summary>
        public static bool operator ==(TablePositioning first, TablePositioning second) => ReferenceEquals(first, second) ||
            (!ReferenceEquals(first, null) && !ReferenceEquals(second, null) && first.provider == second.provider);

        public static bool operator !=(TablePositioning first, TablePositioning second) => !(first == second);

        #endregion
    }
}
