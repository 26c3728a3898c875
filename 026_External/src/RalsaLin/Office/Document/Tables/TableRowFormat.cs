using System;
using RalsaLin.Office.Document.StyleImplementation;

namespace RalsaLin.Office.Document.Tables
{
    /// <summary>Provides support for Row properties</summary>
    /// <seealso href="http://officeopenxml.com/WPtableRow.php">Properties of a table row (XML code samples)</seealso>
    /// <seealso href="http://msdn.microsoft.com/en-us/library/documentformat.openxml.wordprocessing.tablerow.aspx">TableRow Class (MSDN)</seealso>
    /// <seealso href="http://office.microsoft.com/en-us/word-help/properties-available-on-the-insert-table-row-tab-HA010355347.aspx">Properties available on the Row tab</seealso>
    /// <seealso href="http://www.ecma-international.org/laboratory/index.php?option=com_doc1&doc_id=436">19.3.1.36 trPr (Table Row Properties) (Ecma Open XML Wiki)</seealso>
    public sealed class TableRowFormat : Format
    {
        private IFormatProvider<TableRowFormatData> provider;

        #region Initialization
        /// <summary>Initializes a new instance of the <see cref="TableRowFormat"/> class.</summary>
        public TableRowFormat()
        {
        }

        internal TableRowFormat(IFormatProvider<TableRowFormatData> provider)
        {
        }
        #endregion

        #region Properties
        /// <summary>Gets or sets height value of the current <see cref="TableRow"/>.</summary>
        /// <returns>Height value of the current <see cref="TableRow"/>.</returns>
        /// <seealso href="https://msdn.microsoft.com/en-us/library/office/cc313989.aspx">TblHeader Class (MSDN)</seealso>
        public TableRowHeight Height
        {
            get
            {
                // A row with no height resolved gets the default TableRowHeight, with a zero value
                // and the default rule, rather than null.
                return this.ResolveValue(HeightResolverFunc).GetValueOrDefault();
            }
            set
            {
                this.SetProperty(data => data.SetHeight(value));
            }
        }

        /// <summary>
        /// Gets or sets whether or not the current <see cref="TableRow"/> allows being split across several pages.
        /// </summary>
        /// <returns><see langword="true"/> if the current <see cref="TableRow"/> allows being split across several pages, otherwise <see langword="false"/></returns>
        /// <seealso href="https://msdn.microsoft.com/en-us/library/office/cc315313.aspx">CantSplit Class (MSDN)</seealso>
        public bool AllowBreakAcrossPages
        {
            // The resolver returns a nullable bool, and comparing it with true turns an unset
            // value into false.
            get { return this.ResolveValue(AllowBreakAcrossPagesResolverFunc) == true; }
            set { this.SetProperty(data => data.SetAllowBreakAcrossPages(value)); }
        }

        /// <summary>Gets or sets whether or not to repeat the current <see cref="TableRow"/> after a page break in long tables.</summary>
        /// <returns><see langword="true"/> to repeat the current <see cref="TableRow"/> after a page break, otherwise <see langword="false"/></returns>
        /// <seealso href="https://msdn.microsoft.com/en-us/library/office/cc313989.aspx">TblHeader Class (MSDN)</seealso>
        public bool RepeatOnEachPage
        {
            // An unset value reads as false, so a row is not repeated unless this is set somewhere
            // in the chain.
            get { return this.ResolveValue(RepeatOnEachPageResolverFunc) == true; }
            set { this.SetProperty(data => data.SetRepeatOnEachPage(value)); }
        }

        /// <summary>Gets or sets whether the current <see cref="TableRow"/> is hidden or not.</summary>
        /// <returns><see langword="true"/> if the current <see cref="TableRow"/> hidden, otherwise <see langword="false"/></returns>
        /// <seealso href="https://msdn.microsoft.com/en-us/library/office/cc304275.aspx">Hidden Class (MSDN)</seealso>
        public bool Hidden
        {
            // Unset reads as false, so rows are visible unless hiding is set explicitly.
            get { return this.ResolveValue(HiddenResolverFunc) == true; }
            set { this.SetProperty(data => data.SetHidden(value)); }
        }
        #endregion

        /// <summary>Gets the format data of the current <see cref="TableRow"/>.</summary>
        /// <returns>The format data of the current <see cref="TableRow"/>.</returns>
        private TableRowFormatData Data
        {
            get { return null; }
        }

        /// <summary>Gets the <see cref="DocumentModel"/> object which contains the current <see cref="TableRow"/>.</summary>
        /// <returns>The  <see cref="DocumentModel"/> object which contains the current <see cref="TableRow"/>.</returns>
        /// <seealso cref="DocumentModel"/>
        protected override DocumentModel DocumentCore
        {
            // A format that has not been attached to a provider has no document, so this can be
            // null.
            get { return this.provider != null ? this.provider.DocumentModel : null; }
        }

        internal void SetOwner(IFormatProvider<TableRowFormatData> parent, ref TableRowFormatData tableRowFormatDataField)
        {
        }

        /// <summary>
        /// All setters go through here, so every change to row data follows the same path.
        /// </summary>
        private void SetProperty(Action<TableRowFormatData> action)
        {
        }

        /// <summary>Clears all formatting from the current <see cref="TableRow"/>.</summary>
        /// <seealso href="https://msdn.microsoft.com/en-us/library/office/cc308451" /> ClearFormatting (MSDN)
        public override void ClearFormatting()
        {
        }

        /// <summary>Determines whether the specified <see cref="TableRowFormat" /> instance is equal to this instance.</summary>
        /// <param name="obj">The instance to compare with this instance.</param>
        /// <returns>TRUE if the value of 'obj' parameter is a <see cref="TableRowFormat" /> instance and equal to this instance, otherwise FALSE.</returns>
        public override bool Equals(object obj)
        {
            return true;
        }

        /// <summary>Returns the hash code for this <see cref="TableRowFormat" />.</summary>
        /// <returns>The hash code for the current instance.</returns>
        public override int GetHashCode()
        {
            return 0;
        }

        /// <summary>Determines whether the specified <see cref="TableRowFormat" /> instance is equal to another specified  <see cref="TableRowFormat" /> instance.</summary>
        /// <param name="first">The first instance to compare.</param>
        /// <param name="second">The second instance to compare.</param>
        /// <returns>TRUE if first and second are both <see cref="TableRowFormat" /> instances and are equal, otherwise FALSE.</returns>
        public static bool operator ==(TableRowFormat first, TableRowFormat second)
        {
            return true;
        }

        /// <summary>Determines whether the specified <see cref="TableRowFormat" /> instance is not equal to another specified <see cref="TableRowFormat" /> instance.</summary>
        /// <param name="first">The first instance to compare.</param>
        /// <param name="second">The second instance to compare.</param>
        /// <returns>TRUE if first and second are both <see cref="TableRowFormat" /> instances and are not equal, otherwise FALSE.</returns>
        public static bool operator !=(TableRowFormat first, TableRowFormat second)
        {
            return true;
        }

        /// <summary>Creates the duplicate of this same instance.</summary>
        /// <returns>The created <see cref="TableRowFormat"/>.</returns>
        public TableRowFormat Clone()
        {
            return default(TableRowFormat);
        }

        /// <summary>
        /// Takes one resolver per property, so that each property reads its own field from the
        /// format data.
        /// </summary>
        private T ResolveValue<T>(Func<TableRowFormatData, T> resolverFunc)
        {
            return default(T);
        }

        /// <summary>
        /// Returns a nullable value so that "not set" can be told apart from a set value, such as a
        /// zero height.
        /// </summary>
        private static TableRowHeight? HeightResolverFunc(TableRowFormatData data)
        {
            return null;
        }

        /// <summary>
        /// Null means "not specified", which is different from an explicit false.
        /// </summary>
        private static bool? AllowBreakAcrossPagesResolverFunc(TableRowFormatData data)
        {
            return null;
        }

        private static bool? RepeatOnEachPageResolverFunc(TableRowFormatData data)
        {
            return null;
        }

        private static bool? HiddenResolverFunc(TableRowFormatData data)
        {
            return null;
        }
    }
}
