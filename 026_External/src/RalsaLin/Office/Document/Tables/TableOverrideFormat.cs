namespace RalsaLin.Office.Document.Tables
{
    using System;
    using System.Diagnostics.CodeAnalysis;
    using RalsaLin.Office.Document.StyleImplementation;

    /// <summary>
    ///   Represents table-specific formatting overrides.
    /// </summary>
    internal sealed class TableOverrideFormat : Format
    {
        /// <summary>
        /// Only these six edges can be overridden for a table region; the order sets the index that
        /// GetSingleBorder and the borders collection use.
        /// </summary>
        private static readonly SingleBorderType[] supportedBorderTypes = new[]
        {
            SingleBorderType.Top,
            SingleBorderType.Left,
            SingleBorderType.Bottom,
            SingleBorderType.Right,
            SingleBorderType.InsideHorizontal,
            SingleBorderType.InsideVertical
        };

        /// <summary>
        /// A shared all-unset border set with one slot per supported type, used in place of data
        /// that has no borders yet, so reads and updates never need a null check.
        /// </summary>
        private static readonly MultipleBordersData emptyBordersData
            = new MultipleBordersData(supportedBorderTypes.Length);
        private IFormatProvider<TableOverrideFormatData> provider;
        private MultipleBorders borders;

        public TableOverrideFormat()
        {
            borders = new MultipleBorders(SetProperty, supportedBorderTypes);
        }

        internal TableOverrideFormat(IFormatProvider<TableOverrideFormatData> provider)
        {
            // Both constructors build the borders collection the same way, so border edits always
            // go through SetProperty and the provider.
            borders = new MultipleBorders(SetProperty, supportedBorderTypes);
            this.provider = provider;
        }

        internal TableOverrideFormatData Data
        {
            get
            {
                // Reads go straight to the provider on every access, so nothing is cached here and
                // a format with no provider cannot be read.
                return provider.DocData;
            }
        }

        protected override DocumentModel DocumentCore
        {
            get
            {
                CheckDisposed();
                return provider.Document;
            }
        }

        /// <summary>
        ///   Assign parent element and appropriate data holder
        /// </summary>
        /// <param name="parent">
        ///   The format provider instance that uses this object's data.
        /// </param>
        /// <param name="tableFormatDataField">
        ///   A reference to the data holder.
        /// </param>
        internal void SetOwner(IFormatProvider<TableOverrideFormatData> parent,
            ref TableOverrideFormatData tableFormatDataField)
        {
            // Only the provider is kept; the data field reference is not stored, and all later
            // access goes through the provider.
            this.provider = parent;
        }

        public MultipleBorders Borders
        {
            get { return borders; }
        }

        /// <summary>
        /// Sets the data property using the given action and marks
        /// the document as modified.
        /// </summary>
        /// <param name="action">Property setter action</param>
        private void SetProperty(Action<TableOverrideFormatData> action)
        {
            // Every change runs inside the provider's Update, which gets the data back after the
            // action has changed it.
            provider.Update(data => { action(data); return data; });
        }

        /// <summary>
        /// Clear all formatting and reset properties to default values.
        /// </summary>
        public override void ClearFormatting()
        {
            SetProperty(data => data.ClearProperties());
        }

        /// <summary>
        ///   Determines whether the specified object is equal to the current
        ///   <see cref="TableOverrideFormat" />.
        /// </summary>
        /// <param name="obj">
        ///   Another reference of the <see cref="TableOverrideFormat" />
        ///   to compare with.
        /// </param>
        /// <returns>
        ///   <see langword="true" /> if the specified object is equal to the
        ///   current <see cref="TableOverrideFormat" />; otherwise,
        ///   <see langword="false" />.
        /// </returns>
        public override bool Equals(object obj)
        {
            TableOverrideFormat miscellaneousFormatting = obj as TableOverrideFormat;
            // Two formats are equal when their providers hold equal data, not when they are the
            // same instance.
            return miscellaneousFormatting != null
                && this.provider.DocData == miscellaneousFormatting.provider.DocData;
        }

        /// <summary>
        ///   Returns a hash code for the current instance.
        /// </summary>
        /// <returns>A hash code for this instance. </returns>
        public override int GetHashCode()
        {
            // Built from the same data as Equals, so equal formats give equal hash codes.
            return this.provider.DocData.GetHashCode();
        }

        /// <summary>
        ///   Determines whether the specified instances are equal.
        /// </summary>
        /// <param name="first">
        ///   Reference of the first <see cref="TableOverrideFormat" /> to
        ///   check equality.
        /// </param>
        /// <param name="second">
        ///   Reference of the second <see cref="TableOverrideFormat" /> to
        ///   check equality.
        /// </param>
        /// <returns>
        ///   <see langword="true" /> if all corresponding properties of the
        ///   specified instances are equal; otherwise, <see langword="false" />.
        /// </returns>
        public static bool operator ==(TableOverrideFormat first, TableOverrideFormat second)
        {
            // Checking for null before calling Equals lets two null references compare equal
            // without a null dereference.
            if (ReferenceEquals(first, null))
                return ReferenceEquals(second, null);
            else
                return first.Equals(second);
        }

        /// <summary>
        ///   Determines whether the specified instances are not equal.
        /// </summary>
        /// <param name="first">
        ///   Reference of the first <see cref="TableOverrideFormat" /> to
        ///   check inequality.
        /// </param>
        /// <param name="second">
        ///   Reference of the second <see cref="TableOverrideFormat" /> to
        ///   check inequality.
        /// </param>
        /// <returns>
        ///   <see langword="true" /> if all corresponding properties of the
        ///   specified instances are not equal; otherwise, <see langword="false" />.
        /// </returns>
        public static bool operator !=(TableOverrideFormat first, TableOverrideFormat second)
        {
            if (ReferenceEquals(first, null))
                return !ReferenceEquals(second, null);
            else
                return !first.Equals(second);
        }

        /// <summary>
        ///   Creates a new memberwise copy of this object.
        /// </summary>
        /// <returns>
        ///   A new memberwise copy of this object.
        /// </returns>
        public TableOverrideFormat Clone()
        {
            // The copy shares this instance's provider, so it reads and writes the same data and
            // compares equal to this one.
            return new TableOverrideFormat(this.provider);
        }

        /// <summary>
        ///   Resolves a formatting value within the stylesheet's
        ///   inheritance hierarchy.
        /// </summary>
        /// <typeparam name="T">
        ///   Data member type.
        /// </typeparam>
        /// <param name="resolverFunc">
        ///   Table format data member getter delegate.
        /// </param>
        /// <returns>
        ///   Resolved value of the formatting value.
        /// </returns>
        private T ResolveValue<T>(External.Func<TableOverrideFormatData, T> resolverFunc)
        {
            return resolverFunc(provider.DocData);
        }

        private SingleBorder? GetSingleBorder(int borderIndex)
        {
            // Data with no borders reads as the empty border set, so an unset edge gives the empty
            // set's value rather than failing.
            return ResolveValue(data => !data.Borders.HasValue
                ? emptyBordersData.GetSingleBorder(borderIndex)
                : data.Borders.Value.GetSingleBorder(borderIndex));
        }

        private void UpdateBordersData(External.Func<MultipleBordersData, MultipleBordersData> bordersDataSetter)
        {
            // When no borders exist yet, the setter starts from the empty set, and its result is
            // always stored as the new border data.
            SetProperty(data => data.Borders = bordersDataSetter(data.Borders.HasValue
                ? data.Borders.Value
                : emptyBordersData));
        }
    }
}
