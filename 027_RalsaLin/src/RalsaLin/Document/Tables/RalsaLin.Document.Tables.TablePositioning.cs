/*
 * Presents a table's positioning values without storing them. Each read calls dataGetter for the
 * current TablePositioningData. Each write hands dataSetter a function that turns the current
 * value into a new one through the struct's Set methods. The anchor setters validate first, so a
 * rejected anchor changes nothing. ClearPositioning skips the setter and removes the stored
 * positioning through the provider. Equality depends only on the provider object the wrapper was
 * built with.
 */
using System;
using RalsaLin.Document.Utilities.Flyweight;
using RalsaLin.Document;
using RalsaLin.Document.StyleImplementation;

namespace RalsaLin.Document.Tables
{
    public sealed class TablePositioning
    {
        /// <summary>
        /// Kept as object for equality and hashing; ClearPositioning casts it to
        /// IFormatProvider&lt;TableFormatData&gt;, and that cast throws InvalidCastException for
        /// any other provider type.
        /// </summary>
        private readonly object provider;
        private readonly Func<TablePositioningData> dataGetter;
        private readonly Action<Func<TablePositioningData, TablePositioningData>> dataSetter;

        internal TablePositioning(object provider, Func<TablePositioningData> dataGetter, Action<Func<TablePositioningData, TablePositioningData>> dataSetter)
        {
            this.provider = provider;
            this.dataGetter = dataGetter;
            this.dataSetter = dataSetter;
        }

        internal bool AllowOverflow
        {
            get
            {
                // An unset overflow flag reads as true.
                return dataGetter().AllowOverflow ?? true;
            }
            set
            {
                dataSetter(x => x.SetAllowOverflow(value));
            }
        }

        public HorizontalPosition HorizontalPosition
        {
            get
            {
                return dataGetter().HorizontalPosition;
            }
            set
            {
                // Only Margin, Page and Column anchors pass; any other anchor throws
                // ArgumentException before anything is written.
                if (value.RelativeTo != HorizontalPositionAnchor.Margin && value.RelativeTo != HorizontalPositionAnchor.Page && value.RelativeTo != HorizontalPositionAnchor.Column)
                    throw new ArgumentException("Table can be horizontally positioned only relative to Page, Margin or Column.", "value");

                dataSetter(x => x.SetHorizontalPosition(value));
            }
        }

        /// <summary>
        /// Obsolete with error set to true, so any compiled use fails. Its setter rebuilds the
        /// whole HorizontalPosition with only the anchor changed, and the result still goes through
        /// the anchor check.
        /// </summary>
        [Obsolete("Use 'RalsaLin.Document.Tables.TablePositioning.HorizontalPosition' property instead. To change horizontal position base, use new instance of 'RalsaLin.Document.HorizontalPosition' struct.", true)]
        [System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)]
        [System.Diagnostics.DebuggerBrowsable(System.Diagnostics.DebuggerBrowsableState.Never)]
        public HorizontalPositionAnchor HorizontalRelativeTo
        {
            get { return HorizontalPosition.RelativeTo; }
            set { HorizontalPosition = HorizontalPosition.SetRelativeTo(value); }
        }

        public VerticalPosition VerticalPosition
        {
            get
            {
                return dataGetter().VerticalPosition;
            }
            set
            {
                // Vertical anchors are limited to Margin, Page and Paragraph; others throw before
                // writing.
                if (value.RelativeTo != VerticalPositionAnchor.Margin && value.RelativeTo != VerticalPositionAnchor.Page && value.RelativeTo != VerticalPositionAnchor.Paragraph)
                    throw new ArgumentException("Table can be vertically positioned only relative to Page, Margin or Paragraph.", "value");

                dataSetter(x => x.SetVerticalPosition(value));
            }
        }

        [Obsolete("Use 'RalsaLin.Document.Tables.TablePositioning.VerticalPosition' property instead. To change vertical position base, use new instance of 'RalsaLin.Document.VerticalPosition' struct.", true)]
        [System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)]
        [System.Diagnostics.DebuggerBrowsable(System.Diagnostics.DebuggerBrowsableState.Never)]
        public VerticalPositionAnchor VerticalRelativeTo
        {
            get { return VerticalPosition.RelativeTo; }
            set { VerticalPosition = VerticalPosition.SetRelativeTo(value); }
        }

        public Padding DistanceFromSurroundingText
        {
            get
            {
                return dataGetter().DistanceFromSurroundingText;
            }
            set
            {
                dataSetter(x => x.SetDistanceFromSurroundingText(value));
            }
        }

        /// <summary>
        /// Writes null as the whole positioning directly rather than transforming the current
        /// value, so dataSetter is not involved.
        /// </summary>
        public void ClearPositioning()
        {
            FlyweightUtilities.ExecuteModify((IFormatProvider<TableFormatData>)provider, data => { data.Positioning = null; });
        }

        public override bool Equals(object obj)
        {
            return this == obj as TablePositioning;
        }
        public override int GetHashCode()
        {
            return provider.GetHashCode();
        }

        public static bool operator ==(TablePositioning first, TablePositioning second)
        {
            // provider is typed object, so == here compares references; two wrappers built
            // separately over one provider are equal.
            return ReferenceEquals(first, second) || (!ReferenceEquals(first, null) && !ReferenceEquals(second, null) && first.provider == second.provider);
        }

        public static bool operator !=(TablePositioning first, TablePositioning second)
        {
            return !(first == second);
        }
    }
}
