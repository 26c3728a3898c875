/*
 * Exposes a barcode's encoded value and its raw data as read-only strings.
 */
using External.BarCodes;

namespace External.BarCodes.OneDimensional
{
    internal interface IBarcode
    {
        string EncodedValue { get; }
        string RawData { get; }
    } // IBarcode
}
