using System.Collections.Generic;

namespace External.BarCodes.OneDimensional.Symbologies
{
    /// <summary>
    /// Implemented by symbologies that draw long lines. It reports them both as drawing locations
    /// and as character positions in text.
    /// </summary>
    internal interface ILongLinedBarcode
    {
        /// <summary>
        /// Returns a list of all locations where a long lines symbol is drawn.
        /// </summary>
        /// <returns>List of BarcodeEncodedValueLocation indicating the locations where a long lines symbol is drawn.</returns>
        IList<BarcodeEncodedValueLocation> GetLongLinesLocations();

        /// <summary>
        /// Returns a list of all positions in text where a long lines symbol is placed.
        /// </summary>
        /// <returns>List of integers indicating the character positions where a long lines symbol is located.</returns>
        IList<int> GetLongLinesPositionsInText();
    }
}
