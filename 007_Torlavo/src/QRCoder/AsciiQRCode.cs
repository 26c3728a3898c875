using System;
using System.Text;

namespace QRCoder
{
    public class AsciiQRCode : AbstractQRCode, IDisposable
    {
        /// <summary>
        ///     Constructor without params to be used in COM Objects connections
        /// </summary>
        public AsciiQRCode() : base() { }

        /// <summary>
        ///     Constructor that takes a QRCodeData object.
        /// </summary>
        /// <param name="data">A QRCodeData object containing the QR code data.</param>
        public AsciiQRCode(QRCodeData data) : base(data) { }

        public string GetGraphic(int repeatPerModule)
        {
            // Two full blocks per dark module, two spaces per light one.
            return this.GetGraphic(repeatPerModule, "██", "  ");
        }

        public string GetGraphic(int repeatPerModule, string darkColorString, string whiteSpaceString, string endOfLine = "\n")
        {
            var lines = GetLineByLineGraphic(repeatPerModule, darkColorString, whiteSpaceString);
            // Join adds no separator after the last line; repeatPerModule 0 yields an empty
            // string.
            return string.Join(endOfLine, lines);
        }

        public string[] GetLineByLineGraphic(int repeatPerModule)
        {
            return this.GetLineByLineGraphic(repeatPerModule, "██", "  ");
        }

        public string[] GetLineByLineGraphic(int repeatPerModule, string darkColorString, string whiteSpaceString)
        {
            var lineWidth = QrCodeData.ModuleMatrix.Count * repeatPerModule;
            // One entry per output line: each module row is repeated repeatPerModule times, so 21
            // modules at 2 give 42 lines.
            var lines = new string[lineWidth];
            for (int y = 0; y < QrCodeData.ModuleMatrix.Count; y++)
            {
                for (int yi = 0; yi < repeatPerModule; yi++)
                {
                    var currLineIndex = y * repeatPerModule + yi;
                    var builder = new StringBuilder();
                    // Each module is written repeatPerModule times across, matching the repeated rows.
                    for (int x = 0; x < QrCodeData.ModuleMatrix.Count; x++)
                    {
                        for (int xi = 0; xi < repeatPerModule; xi++)
                            builder.Append(QrCodeData.ModuleMatrix[x][y] ? darkColorString : whiteSpaceString);
                    }
                    lines[currLineIndex] = builder.ToString();
                }
            }
            return lines;
        }
    }
}
