/*
 * Exposes a row's formatting (height, page breaking, header repetition, hidden state, grid offsets
 * and revisions) as a wrapper over a provider of TableRowFormatData. The provider is either a
 * table row, so reads and writes reach that row's shared data, or a standalone TableRowFormatData
 * from the public constructor or Clone. Getters resolve through the provider and substitute a
 * default when nothing is set. Setters route each change through the flyweight helper. Equality
 * compares providers, while ResolvedEquals compares resolved layout values.
 */
using System;
using System.Diagnostics;
using RalsaLin.Document.StyleImplementation;
using RalsaLin.Document.Utilities.Flyweight;
using TrackingRevision = RalsaLin.Document.Tracking.Revision;
using TableRowFormatRevision = RalsaLin.Document.Tracking.TableRowFormatRevision;

namespace RalsaLin.Document.Tables
{
    public sealed class TableRowFormat : Format
    {
        /// <summary>
        /// Standalone format: the new data object serves as its own provider until the format is
        /// assigned to a row.
        /// </summary>
        public TableRowFormat()
            : this(new TableRowFormatData())
        {
        }

        internal TableRowFormat(IFormatProvider<TableRowFormatData> provider)
        {
            if (provider == null)
            {
                throw new ArgumentNullException("provider");
            }

            this.provider = provider;
        }

        public TableRowHeight Height
        {
            get
            {
                // An unset height resolves to null, giving 0 with the Auto rule.
                TableRowHeight? result = this.ResolveValue(data => data.Height);
                return result ?? new TableRowHeight(0d, TableRowHeightRule.Auto);
            }

            set
            {
                this.SetProperty(data => data.Height = value);
            }
        }

        public bool AllowBreakAcrossPages
        {
            get
            {
                bool? result = this.ResolveValue(data => data.AllowBreakAcrossPages);
                // Rows may break across pages unless a value says otherwise.
                return result ?? true;
            }

            set
            {
                this.SetProperty(data => data.AllowBreakAcrossPages = value);
            }
        }

        public bool RepeatOnEachPage
        {
            get
            {
                // RepeatOnEachPage and Hidden both default to false when unset.
                return this.ResolveValue(data => data.RepeatOnEachPage) ?? false;
            }

            set
            {
                this.SetProperty(data => data.RepeatOnEachPage = value);
            }
        }

        public bool Hidden
        {
            get
            {
                return this.ResolveValue(data => data.Hidden) ?? false;
            }

            set
            {
                this.SetProperty(data => data.Hidden = value);
            }
        }

        internal TableRowFormatRevision RowFormatRevision
        {
            get
            {
                // No default here: null means the row has no format-change revision.
                return this.ResolveValue(data => data.RowFormatRevision);
            }

            set
            {
                this.SetProperty(data => data.RowFormatRevision = value);
            }
        }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
       
        internal int GridBefore
        {
            get
            {
                // Grid counts before and after the row's cells default to 0 when unset.
                return this.ResolveValue(data => data.GridBefore) ?? 0;
            }

            set
            {
                this.SetProperty(data => data.GridBefore = value);
            }
        }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]

        internal int GridAfter
        {
            get
            {
                return this.ResolveValue(data => data.GridAfter) ?? 0;
            }

            set
            {
                this.SetProperty(data => data.GridAfter = value);
            }
        }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
       
        internal TableWidth WBefore
        {
            get
            {
                // Unset widths before and after the row default to 0 with the Auto unit.
                TableWidth? result = this.ResolveValue(data => data.WBefore);
                return result ?? new TableWidth(0d, TableWidthUnit.Auto);
            }

            set
            {
                this.SetProperty(data => data.WBefore = value);
            }
        }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
       
        internal TableWidth WAfter
        {
            get
            {
                TableWidth? result = this.ResolveValue(data => data.WAfter);
                return result ?? new TableWidth(0d, TableWidthUnit.Auto);
            }

            set
            {
                this.SetProperty(data => data.WAfter = value);
            }
        }

        internal TrackingRevision RowRevision
        {
            get
            {
                return this.ResolveValue(data => data.RowRevision);
            }

            set
            {
                this.SetProperty(data => data.RowRevision = value);
            }
        }

        internal TableRowFormatData Data
        {
            get
            {
                // The current data the provider exposes; for a row, this is its formatData field.
                return this.provider.Item;
            }
        }

        private RalsaLin.Document.StyleImplementation.IFormatProvider<TableRowFormatData> provider;

        protected override DocumentModel DocumentCore
        {
            get
            {
                return this.Data.Document;
            }
        }

        /// <summary>
        /// Passes both this format's provider field and the owner's data field by reference to the
        /// base helper, so either can be updated in place when the format is attached.
        /// </summary>
        internal void SetOwner(RalsaLin.Document.StyleImplementation.IFormatProvider<TableRowFormatData> parent, ref TableRowFormatData tableRowFormatDataField)
        {
            SetOwner(parent, ref this.provider, ref tableRowFormatDataField);
        }

        private void SetProperty(Action<TableRowFormatData> action)
        {
            // Changes go through the flyweight helper with the whole provider rather than being
            // written into Data directly. For a row, the provider's Item and Factory are
            // TableRow's members.
            FlyweightUtilities.ExecuteModify(this.provider, action);
        }

        public override void ClearFormatting()
        {
            // A standalone format gets fresh empty data. An attached one sets the provider's item
            // to null, which a row turns into the cache's empty data.
            if (this.provider is TableRowFormatData)
            {
                this.provider = new TableRowFormatData();
            }
            else
            {
                this.provider.Item = null;
            }
        }

        public override bool Equals(object obj)
        {
            // Delegates to the == operator, so two wrappers are equal only when they share a
            // provider, for example two RowFormat reads from the same row.
            return this == obj as TableRowFormat;
        }

        internal bool ResolvedEquals(TableRowFormat item)
        {
            // Compares resolved values instead of providers, so formats on different rows with the
            // same effective settings are equal. Revisions are not compared.
            return item != null &&
                Equals(this.AllowBreakAcrossPages, item.AllowBreakAcrossPages) &&
                Equals(this.GridAfter, item.GridAfter) &&
                Equals(this.GridBefore, item.GridBefore) &&
                Equals(this.Height, item.Height) &&
                Equals(this.Hidden, item.Hidden) &&
                Equals(this.RepeatOnEachPage, item.RepeatOnEachPage) &&
                Equals(this.WAfter, item.WAfter) &&
                Equals(this.WBefore, item.WBefore);
        }

        public override int GetHashCode()
        {
            // Hashes the provider to stay consistent with ==.
            return this.provider.GetHashCode();
        }

        public static bool operator ==(TableRowFormat first, TableRowFormat second)
        {
            // Reference-equal or both null counts as equal. Otherwise both must be non-null with
            // the same provider.
            return ReferenceEquals(first, second) ||
                ((object)first != null && (object)second != null &&
                first.provider == second.provider);
        }

        public static bool operator !=(TableRowFormat first, TableRowFormat second)
        {
            return !(first == second);
        }

        public TableRowFormat Clone()
        {
            return this.Clone(false);
        }

        public TableRowFormat Clone(bool resolveValues)
        {
            // The data's own Clone receives resolveValues and this format. The copy's document is
            // then cleared so the clone is tied to no document.
            TableRowFormatData data = this.Data.Clone(resolveValues, this);
            data.Document = null;
            return new TableRowFormat(data);
        }

        private T ResolveValue<T>(Func<TableRowFormatData, T> resolverFunc)
        {
            T result;
            // When resolution fails the result is default(T), which is null for the nullable types
            // used here. Each getter then supplies its own default with ??.
            if (this.provider.TryResolve(resolverFunc, out result))
            {
                return result;
            }

            return default(T);
        }
    }
}
