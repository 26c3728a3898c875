/*
 * Whether output is aimed at a screen or at a printer.
 */
namespace RalsaLin.Pdf
{
    internal enum PdfOutputDeviceType
    {
        Screen,
        Printer
    }
}
