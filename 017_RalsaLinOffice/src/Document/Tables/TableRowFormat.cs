/*
 * Exposes a table row's formatting (height, page breaking, repetition on each page, hiding, grid
 * offsets and revisions) over data supplied by an IFormatProvider, which is either the row's own
 * TableRowFormatData or a parent that owns it. Every getter goes through ResolveValue, which asks
 * the provider to resolve one field and then falls back to a fixed default when nothing resolves.
 * Every setter passes a lambda through SetProperty into FlyweightUtilities.ExecuteModify. Equality
 * and hashing follow the provider reference, while ResolvedEquals compares the resolved values
 * instead.
 */
using System;
using RalsaLin.Office.Document.StyleImplementation;
using RalsaLin.Office.Document.Tables;
using RalsaLin.Office.Document.Tracking;
using RalsaLin.Office.Document.Utilities.Flyweight;

namespace RalsaLin.Office.Document.Tables
{
    public sealed class TableRowFormat : Format
    {
        /// <summary>
        /// Not readonly, because ClearFormatting replaces it and SetOwner passes it by reference so
        /// it can be rebound to a parent.
        /// </summary>
        IFormatProvider<TableRowFormatData> provider;

        /// <summary>
        /// A new format starts detached, with a fresh TableRowFormatData acting as its own
        /// provider.
        /// </summary>
        public TableRowFormat()
            : this(new TableRowFormatData())
        { }

        internal TableRowFormat(IFormatProvider<TableRowFormatData> provider)
        {
            // A null provider is rejected here because every property, Data and GetHashCode
            // dereference it.
            if (provider == null) { throw new ArgumentNullException("provider"); }
            this.provider = provider;
        }

        public TableRowHeight Height
        {
            // An unresolved height reads as zero with the Auto rule, so callers never receive a
            // missing height.
            get { return ResolveValue(data => data.Height) ?? new TableRowHeight(0, TableRowHeightRule.Auto); }
            set { SetProperty(data => data.Height = value); }
        }

        /// <summary>
        /// Determines whether the table row can break across pages.
        /// </summary>
        public bool AllowBreakAcrossPages
        {
            // An unresolved value reads as true, so rows may break across pages unless data says
            // otherwise.
            get { return ResolveValue(data => data.AllowBreakAcrossPages) ?? true; }
            set { SetProperty(data => data.AllowBreakAcrossPages = value); }
        }
        /// <summary>
        /// Determines whether the table row can be repeated on each page
        /// </summary>
        public bool RepeatOnEachPage
        {
            get { return ResolveValue(data => data.RepeatOnEachPage) ?? false; }
            set { SetProperty(data => data.RepeatOnEachPage = value); }
        }

        /// <summary>
        /// Determines whether the table row should be hidden from the printing/viewing
        /// </summary>
        public bool Hidden
        {
            get { return ResolveValue(data => data.Hidden) ?? false; }
            set { SetProperty(data => data.Hidden = value); }
        }

        /// <summary>
        /// Unlike the other properties, the revision properties have no fallback and yield
        /// default(T) when the provider cannot resolve them.
        /// </summary>
        internal TableRowFormatRevision RowFormatRevision
        {
            get { return ResolveValue(data => data.RowFormatRevision); }
            set { SetProperty(data => data.RowFormatRevision = value); }
        }

        [System.Diagnostics.DebuggerBrowsable(System.Diagnostics.DebuggerBrowsableState.Never)]
        internal int GridBefore
        {
            get { return ResolveValue(data => data.GridBefore) ?? 0; }
            set { SetProperty(data => data.GridBefore = value); }
        }

        [System.Diagnostics.DebuggerBrowsable(System.Diagnostics.DebuggerBrowsableState.Never)]
        internal int GridAfter
        {
            get { return ResolveValue(data => data.GridAfter) ?? 0; }
            set { SetProperty(data => data.GridAfter = value); }
        }

        [System.Diagnostics.DebuggerBrowsable(System.Diagnostics.DebuggerBrowsableState.Never)]
        internal TableWidth WBefore
        {
            get { return ResolveValue(data => data.WBefore) ?? new TableWidth(0, TableWidthUnit.Auto); }
            set { SetProperty(data => data.WBefore = value); }
        }

        [System.Diagnostics.DebuggerBrowsable(System.Diagnostics.DebuggerBrowsableState.Never)]
        internal TableWidth WAfter
        {
            get { return ResolveValue(data => data.WAfter) ?? new TableWidth(0, TableWidthUnit.Auto); }
            set { SetProperty(data => data.WAfter = value); }
        }

        internal Revision RowRevision
        {
            get { return ResolveValue(data => data.RowRevision); }
            set { SetProperty(data => data.RowRevision = value); }
        }

        internal TableRowFormatData Data
        {
            // Returns the provider's item directly, without resolving any value.
            get { return provider.Item; }
        }

        protected override DocumentModel DocumentCore
        {
            get { return Data.Document; }
        }

        internal void SetOwner(
            IFormatProvider<TableRowFormatData> parent,
            ref TableRowFormatData tableRowFormatDataField)
        {
            // Passes the provider field by reference so the base Format.SetOwner can rebind it to
            // the parent.
            SetOwner(parent, ref provider, ref tableRowFormatDataField);
        }

        private void SetProperty(Action<TableRowFormatData> action)
        {
            // Setters never touch the data themselves; the provider sees each change through
            // ExecuteModify.
            FlyweightUtilities.ExecuteModify(provider, action);
        }

        public override void ClearFormatting()
        {
            // A self-owned format gets a fresh, empty data object. A format backed by a parent
            // instead clears the parent's item and keeps the same provider reference.
            if (provider is TableRowFormatData)
            {
                provider = new TableRowFormatData();
            }
            else
            {
                provider.Item = null;
            }
        }

        public override bool Equals(object obj)
        {
            // Delegates to the == operator, so two formats are equal only when they share one
            // provider instance, not merely when their values match.
            return this == obj as TableRowFormat;
        }

        internal bool ResolvedEquals(TableRowFormat item)
        {
            // Compares resolved values, with defaults included, so a row with no height set equals
            // one whose height is set to 0 with Auto. RowFormatRevision and RowRevision are not
            // compared.
            return item != null
                   && AllowBreakAcrossPages == item.AllowBreakAcrossPages
                   && GridAfter == item.GridAfter
                   && GridBefore == item.GridBefore
                   && Height == item.Height
                   && Hidden == item.Hidden
                   && RepeatOnEachPage == item.RepeatOnEachPage
                   && WAfter == item.WAfter
                   && WBefore == item.WBefore
                   ;
        }

        public override int GetHashCode()
        {
            // Hashes the provider, matching equality by provider reference.
            return provider.GetHashCode();
        }

        public static bool operator ==(TableRowFormat first, TableRowFormat second)
        {
            // If both are null, or both are same instance, return true.
            if (ReferenceEquals(first, second))
            {
                return true;
            }

            // If one is null, but not both, return false.
            if (((object)first == null) || ((object)second == null))
            {
                return false;
            }

            // Both fields are interface-typed, so == here compares references, which makes this a
            // test of provider identity.
            return first.provider == second.provider;
        }

        public static bool operator !=(TableRowFormat first, TableRowFormat second)
        {
            return !(first == second);
        }

        public TableRowFormat Clone()
        {
            return Clone(false);
        }

        public TableRowFormat Clone(bool resolveValues)
        {
            // The resolveValues flag and this format are handed to the data's own Clone.
            var clonedData = Data.Clone(resolveValues, this);
            // The copy is detached from any document and becomes the new format's own provider.
            clonedData.Document = null;
            return new TableRowFormat(clonedData);
        }

        private T ResolveValue<T>(Func<TableRowFormatData, T> resolverFunc)
        {
            T value;

            var resolved = provider.TryResolve(resolverFunc, out value);
            // When resolution fails the default of T is returned. For the getters whose field type
            // is nullable, that null triggers their ?? fallback.
            return resolved ? value : default(T);
        }
    }
}
