/*
 * Provides the shared UTF-8 encoding, built on a System.Text.UTF8Encoding that writes no byte
 * order mark and replaces invalid bytes instead of throwing.
 */
namespace RalsaLin.Office.Pdf.Text
{
    using System.Diagnostics;

    internal sealed class UTF8Encoding : PdfSystemEncoding
    {
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        public static readonly UTF8Encoding Instance = new UTF8Encoding();

        private UTF8Encoding()
            : base(new System.Text.UTF8Encoding(false, false))
        {
        }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private protected override bool IsSingleByte => false;

        public override string ToString() => "UTF-8 encoding";
    }
}
