/*
 * Holds the format of a table row as a FormatData value: row height, whether the row may break
 * across pages, whether it repeats on each page, and whether it is hidden. Each is a nullable
 * field behind a read-write property that stores and returns the value as given, so any of them
 * can be left without a value.
 */
namespace RalsaLin.Office.Document.StyleImplementation
{
    using Tables = RalsaLin.Office.Document.Tables;
    using Flyweight = RalsaLin.Office.Document.Utilities.Flyweight;
    using External = RalsaLin.Office.Document.Utilities.Diagnostics;

    internal sealed class TableRowFormatData : FormatData<TableRowFormatData>
    {
        #region Fields

        /// <summary>
        /// TableRowHeight? lets a row format carry no height at all, distinct from any height
        /// value.
        /// </summary>
        private Tables.TableRowHeight? height;
        private bool? allowBreakAcrossPages;
        private bool? repeatOnEachPage;
        private bool? hidden;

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

        public Tables.TableRowHeight? Height
        {
            get { return this.height; }
            set { this.height = value; }
        }

        /// <summary>
        /// Three-state like the other flags here: null, true or false; the setter accepts null to
        /// clear an earlier setting.
        /// </summary>
        public bool? AllowBreakAcrossPages
        {
            get { return this.allowBreakAcrossPages; }
            set { this.allowBreakAcrossPages = value; }
        }

        public bool? RepeatOnEachPage
        {
            get { return this.repeatOnEachPage; }
            set { this.repeatOnEachPage = value; }
        }

        public bool? Hidden
        {
            get { return this.hidden; }
            set { this.hidden = value; }
        }

        protected override Flyweight.FlyweightFactory<TableRowFormatData> FactoryCore
        {
            get { return null; }
        }

        public override TableRowFormatData Clone()
        {
            return null;
        }

        public override int GetHashCode()
        {
            return 0;
        }

        public override bool Equals(TableRowFormatData item)
        {
            return true;
        }

        internal bool StructurallyEquals(TableRowFormatData item)
        {
            return true;
        }
    }
}
