/*
 * Represents overrides to a table's format as a FormatData value whose single declared field is a
 * set of borders. It derives from FormatData<TableOverrideFormatData>, so equality, cloning and
 * the flyweight factory come in as overrides of that base.
 */
namespace RalsaLin.Office.Document.StyleImplementation
{
    using System.Diagnostics;
    using Flyweight = RalsaLin.Office.Document.Utilities.Flyweight;
    using External = RalsaLin.Office.Document.Utilities.Diagnostics;

    /// <summary>
    ///   Format overrides for a table.
    /// </summary>
    internal sealed class TableOverrideFormatData : FormatData<TableOverrideFormatData>
    {
        #region Fields

        private MultipleBordersData borders;

        #endregion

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

        public MultipleBordersData Borders
        {
            get { return default(MultipleBordersData); }
            set { }
        }

        /// <summary>
        /// DebuggerBrowsable with Never keeps this property out of the debugger's variable windows,
        /// so it does not show when an instance is inspected.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal bool IsEmpty
        {
            get
            {
                return true;
            }
        }

        public override bool Equals(TableOverrideFormatData item)
        {
            return true;
        }

        internal bool StructurallyEquals(TableOverrideFormatData item)
        {
            return true;
        }

        internal bool PartiallyEquals(TableOverrideFormatData item)
        {
            return true;
        }

        public override int GetHashCode()
        {
            return 0;
        }

        public override TableOverrideFormatData Clone()
        {
            return null;
        }

        protected override Flyweight.FlyweightFactory<TableOverrideFormatData> FactoryCore
        {
            get { return null; }
        }
    }
}
