/*
 * Supplies one shared double comparer, built with the base class's digits setting of seven.
 */
namespace RalsaLin.Pdf
{
    internal sealed class PdfDoubleComparer : DoubleComparer
    {
        private PdfDoubleComparer(int digits)
            : base(digits)
        {
        }

        public static readonly PdfDoubleComparer Default = new(7);
    }
}
