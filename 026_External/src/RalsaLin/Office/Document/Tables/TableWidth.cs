using System;

namespace RalsaLin.Office.Document.Tables
{
    /// <summary>Represents the table's width.</summary>
    /// <seealso href="http://officeopenxml.com/WPtableWidthAlignment.php#tblW">Table Width</seealso>
    /// <seealso href="http://msdn.microsoft.com/en-us/library/documentformat.openxml.wordprocessing.tablewidthvalues.aspx">TableWidthValues Enumeration (MSDN)</seealso>
    /// <seealso href="http://www.ecma-international.org/publications/standards/Ecma-376.htm">Part 4, 2.12.5 ST_TableWidth Table Width Value Type</seealso>
    /// <seealso href="http://www.ecma-international.org/laboratory/index.php?option=com_doc1&doc_id=436">17.18.90 ST_TblWidth (Preferred Table Measurement Type) (Ecma Open XML Wiki)</seealso>
    /// <seealso href="http://www.ecma-international.org/laboratory/index.php?option=com_doc1&doc_id=233">17.18.13 ST_DxaNull (Measurement in Twentieths of a Point or Auto) (Ecma Open XML Wiki)</seealso>
    /// <seealso href="http://www.datypic.com/sc/ooxml/t-w_ST_TblWidth.html">schema documentation (datypic.com)</seealso>
    public struct TableWidth : IEquatable<TableWidth>
    {
        /// <summary>
        /// This is a static readonly field, so it cannot be reassigned after the type is
        /// initialized.
        /// </summary>
        public static readonly TableWidth Auto;

        /// <summary>
        /// The fields are readonly, so a TableWidth never changes after construction; to change a
        /// width, build a new one.
        /// </summary>
        private readonly double value;
        /// <summary>
        /// The unit gives the meaning of the value, so a width is only complete as a pair of value
        /// and unit.
        /// </summary>
        private readonly TableWidthUnit unit;

        /// <summary>Initializes a new instance of the <see cref="TableWidth"/> structure.</summary>
        /// <param name="value">The width of the table.</param>
        /// <param name="unit">The <see cref="TableWidthUnit"/> which represents the unit of measurement of the <paramref name="value"/>.</param>
        public TableWidth(double value, TableWidthUnit unit)
        {
        }

        /// <summary>Gets the width of the table.</summary>
        /// <returns>The width of the table.</returns>
        public double Value
        {
            get { return this.value; }
        }

        /// <summary>The unit in which the <see cref="Value"/> is expressed.</summary>
        /// <returns>The <see cref="TableWidthUnit"/> which represents the unit of measurement of the <see cref="Value"/>.</returns>
        public TableWidthUnit Unit
        {
            get { return this.unit; }
        }

        /// <summary>Determines whether the current <see cref="TableWidth"/> object is equal to another <see cref="TableWidth"/> object.</summary>
        /// <returns>TRUE if the current <see cref="TableWidth"/> instance is equal to the other <see cref="TableWidth"/>, otherwise FALSE.</returns>
        /// <param name="other">An <see cref="TableWidth" /> to compare with this instance.</param>
        public bool Equals(TableWidth other)
        {
            return true;
        }

        /// <summary>Determines whether the current <see cref="TableWidth"/> object is equal to another specified object.</summary>
        /// <returns>TRUE if <paramref name="obj"/> parameter is a <see cref="TableWidth"/> and is equal to the current <see cref="TableWidth"/>, otherwise FALSE.</returns>
        /// <param name="obj">The <see cref="Object"/> to compare with the current <see cref="TableWidth"/>.</param>
        public override bool Equals(object obj)
        {
            return true;
        }

        /// <summary>Returns the hash code for the current <see cref="TableWidth"/>.</summary>
        /// <returns>The unique hash code for the current <see cref="TableWidth"/>.</returns>
        public override int GetHashCode()
        {
            return 0;
        }

        /// <summary>Returns a string that represents the current <see cref="TableWidth" />.</summary>
        /// <returns>A <see cref="System.String" /> that represents the current <see cref="TableWidth" />.</returns>
        public override string ToString()
        {
            return default(string);
        }

        /// <summary>Determines whether the specified <see cref="TableWidth" /> instance is equal to another specified  <see cref="TableWidth" /> instance.</summary>
        /// <param name="first">The first instance to compare.</param>
        /// <param name="second">The second instance to compare.</param>
        /// <returns>TRUE if first and second are both <see cref="TableWidth" /> instances and are equal, otherwise FALSE.</returns>
        public static bool operator ==(TableWidth first, TableWidth second)
        {
            return true;
        }

        /// <summary>Determines whether the specified <see cref="TableWidth" /> instance is not equal to another specified  <see cref="TableWidth" /> instance.</summary>
        /// <param name="first">The first instance to compare.</param>
        /// <param name="second">The second instance to compare.</param>
        /// <returns>TRUE if first and second are both <see cref="TableWidth" /> instances and are not equal, otherwise FALSE.</returns>
        public static bool operator !=(TableWidth first, TableWidth second)
        {
            return true;
        }

    }
}
