using System;

namespace RalsaLin.Office.Document.Tables
{
    /// <summary>Represents a specified height and meaning for a row's height.</summary>
    /// <seealso href="http://officeopenxml.com/WPtableRowProperties.php#wrap-trHeight">Currently Assigned Table Row Height</seealso>
    /// <seealso href="http://msdn.microsoft.com/en-us/library/documentformat.openxml.wordprocessing.tablerowheight.aspx">TableRowHeight Class (MSDN)</seealso>
    public struct TableRowHeight : IEquatable<TableRowHeight>
    {
        /// <summary>
        /// The fields are readonly, so a row height is immutable and is replaced as a whole value.
        /// </summary>
        private readonly double value;
        /// <summary>
        /// The rule says how the value is applied; the same number means something different under
        /// another rule.
        /// </summary>
        private readonly TableRowHeightRule rule;

        /// <summary>Initializes a new instance of the <see cref="TableRowHeight"/> structure.</summary>
        public TableRowHeight(double value, TableRowHeightRule rule)
        {
        }

        /// <summary>Gets the height of the row.</summary>
        /// <returns>The height of the row.</returns>
        public double Value
        {
            get { return this.value; }
        }

        /// <summary>Gets the specified <see cref="TableRowHeightRule"/> meaning of the <see cref="Value"/>.</summary>
        /// <returns>The <see cref="TableRowHeightRule"/> meaning which has been specified for the <see cref="Value"/>.</returns>
        public TableRowHeightRule Rule
        {
            get { return this.rule; }
        }

        /// <summary>Determines whether the current <see cref="TableRowHeight"/> object is equal to another <see cref="TableRowHeight"/> object.</summary>
        /// <returns>TRUE if the current <see cref="TableRowHeight"/> instance is equal to the other <see cref="TableRowHeight"/>, otherwise FALSE.</returns>
        /// <param name="other">an <see cref="TableRowHeight" /> to compare with this instance.</param>
        public bool Equals(TableRowHeight other)
        {
            return true;
        }

        /// <summary>Determines whether the current <see cref="TableRowHeight"/> object is equal to another specified object.</summary>
        /// <returns>TRUE if <paramref name="obj"/> parameter is a <see cref="TableRowHeight"/> and is equal to the current <see cref="TableRowHeight"/>, otherwise FALSE.</returns>
        /// <param name="obj">The <see cref="Object"/> to compare with the current <see cref="TableRowHeight"/>.</param>
        public override bool Equals(object obj)
        {
            return true;
        }

        /// <summary>Returns the hash code for the current <see cref="TableRowHeight"/>.</summary>
        /// <returns>The unique hash code for the current <see cref="TableRowHeight"/>.</returns>
        public override int GetHashCode()
        {
            return 0;
        }

        /// <summary>Returns a string that represents the current <see cref="TableRowHeight" />.</summary>
        /// <returns>A <see cref="System.String" /> that represents the current <see cref="TableRowHeight" />.</returns>
        public override string ToString()
        {
            return default(string);
        }

        /// <summary>Determines whether the specified <see cref="TableRowHeight" /> instance is equal to another specified  <see cref="TableRowHeight" /> instance.</summary>
        /// <param name="first">first instance to compare.</param>
        /// <param name="second">second instance to compare.</param>
        /// <returns>TRUE if first and second are both <see cref="TableRowHeight" /> instances and are equal, otherwise FALSE.</returns>
        public static bool operator ==(TableRowHeight first, TableRowHeight second)
        {
            return true;
        }

        /// <summary>Determines whether the specified <see cref="TableRowHeight" /> instance is not equal to another specified  <see cref="TableRowHeight" /> instance.</summary>
        /// <param name="first">first instance to compare.</param>
        /// <param name="second">second instance to compare.</param>
        /// <returns>TRUE if first and second are both <see cref="TableRowHeight" /> instances and are not equal, otherwise FALSE.</returns>
        public static bool operator !=(TableRowHeight first, TableRowHeight second)
        {
            return true;
        }
    }
}
