/*
 * Holds the table values kept in a TableOverrideFormatData record: border sides and a default cell
 * padding that can only be written. It follows the same provider pattern as TableFormat. Writes go
 * through FlyweightUtilities.ExecuteModify, reads go through TryResolve with default(T) as the
 * fallback, and == compares provider identity.
 */
using System;
using RalsaLin.Document.StyleImplementation;
using RalsaLin.Document.Utilities.Flyweight;

namespace RalsaLin.Document.Tables
{
    internal sealed class TableOverrideFormat : Format
    {
        /// <summary>
        /// This is the record itself for a standalone instance, or a parent after SetOwner;
        /// ClearFormatting and SetOwner may replace it.
        /// </summary>
        IFormatProvider<TableOverrideFormatData> provider;
        private MultipleBorders borders;

        public TableOverrideFormat()
            : this(new TableOverrideFormatData())
        {
        }

        internal TableOverrideFormat(IFormatProvider<TableOverrideFormatData> provider)
        {
            if (provider == null)
                throw new ArgumentNullException("provider");

            this.provider = provider;
        }

        internal TableOverrideFormatData Data
        {
            get { return provider.Item; }
        }

        protected override DocumentModel DocumentCore
        {
            get { return Data.Document; }
        }

        internal void SetOwner(IFormatProvider<TableOverrideFormatData> parent, ref TableOverrideFormatData tableFormatDataField)
        {
            SetOwner(parent, ref provider, ref tableFormatDataField);
        }

        public MultipleBorders Borders
        {
            get
            {
                // Uses TableFormat's side list and empty border data. An empty stored array reads
                // as null for every side, and a first edit starts from six empty entries.
                if (borders == null)
                {
                    borders = new MultipleBorders(provider, TableFormat.supportedBorderTypes,
                        borderIndex => ResolveValue(data => data.Borders.Length == 0 ? null : data.Borders[borderIndex]),
                        bordersDataSetter => FlyweightUtilities.ExecuteModify(provider, data => { data.Borders = bordersDataSetter(data.Borders.Length == 0 ? TableFormat.emptyBordersData : data.Borders); }));
                }

                return borders;
            }
        }

        public Padding DefaultCellPadding
        {
            set
            {
                SetProperty(data => data.DefaultCellPadding = value);
            }
        }

        private void SetProperty(Action<TableOverrideFormatData> action)
        {
            FlyweightUtilities.ExecuteModify(provider, action);
        }

        public override void ClearFormatting()
        {
            // An owned record is replaced by a fresh TableOverrideFormatData; otherwise the
            // parent's Item is set to null.
            if (provider is TableOverrideFormatData)
                this.provider = new TableOverrideFormatData();
            else
                provider.Item = null;
        }

        public override bool Equals(object obj)
        {
            return this == obj as TableOverrideFormat;
        }

        public override int GetHashCode()
        {
            return provider.GetHashCode();
        }

        public static bool operator ==(TableOverrideFormat first, TableOverrideFormat second)
        {
            // The same instance is equal; otherwise both must be non-null and share the provider
            // instance, and GetHashCode hashes that same provider.
            return ReferenceEquals(first, second) || (!ReferenceEquals(first, null) && !ReferenceEquals(second, null) && ReferenceEquals(first.provider, second.provider));
        }

        public static bool operator !=(TableOverrideFormat first, TableOverrideFormat second)
        {
            return !(first == second);
        }

        T ResolveValue<T>(Func<TableOverrideFormatData, T> resolverFunc)
        {
            T value;
            if (!provider.TryResolve(resolverFunc, out value))
                return default(T);

            return value;
        }
    }
}
