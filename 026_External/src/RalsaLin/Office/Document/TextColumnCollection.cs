using System.Collections.ObjectModel;

namespace RalsaLin.Office.Document
{
    /// <summary>
    /// Represents a collection of TextColumn objects contained in the specified SectionFormat.
	/// Provides a mechanism to get display the Column specific information.
    /// </summary>
    /// <remarks>Word 6.0/95 Final product:(Retires in next version): The protected view will breif describe the binary file format, for complete information on file formats, look in microsoft site.
	/// MSDN Reference: http://msdn.microsoft.com/en-us/library/aa220006(office.11).aspx [Word.TextColumns]
    /// </remarks>
    public sealed partial class TextColumnCollection : ReadOnlyCollection<TextColumn>
    {
        /// <summary>
        /// Gets or Sets a bool specifies if line between the text columns in a section is active or not.
        /// </summary>
        public bool LineBetween
        {
            get
            {
                return this.sepx.dxaColumns.fLBetween;
            }
            set
            {
                this.sepx.dxaColumns.fLBetween = value;
            }
        }

        /// <summary>
        /// Initialize the internal list.
        /// </summary>
        /// <param name="source">specifies the items from which the collection need to be initialized.</param>
        private void InitializeList(TextColumnCollection source)
        {

        }

         /// <summary>
        /// Gets or Sets a bool specifies if the text columns in this section have been evenly spaced or not.
        /// </summary>
        public bool EvenlySpaced
        {
            get
            {
                return this.sepx.dxaColumns.fEvenlySpaced;
            }
            set
            {
                this.sepx.dxaColumns.fEvenlySpaced = value;
            }
        }

        /// <summary>
        /// Gets or Sets the spacing after each text column in twips.
        /// </summary>
        public double SpaceAfter
        {
            get
            {
                return this.sepx.dxaColumns.dxaSpace;
            }
            set
            {
                this.sepx.dxaColumns.dxaSpace = (short)value;
            }
        }

        internal TextColumnCollection Clone()
        {
            return null;
        }
    }
}
