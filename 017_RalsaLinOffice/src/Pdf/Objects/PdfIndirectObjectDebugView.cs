/*
 * Debugger proxy showing only an indirect object's value; it reads through the Value getter, so
 * inspecting an unread object loads it from the file.
 */
namespace RalsaLin.Office.Pdf.Objects
{
    [System.Reflection.Obfuscation]
    internal sealed class PdfIndirectObjectDebugView
    {
        #region Construction

        public PdfIndirectObjectDebugView(PdfIndirectObject indirect)
        {
            this.indirect = indirect;
        }

        #endregion

        #region Elements

        public PdfBasicObject Value => indirect.Value;

        #endregion

        #region Private fields

        private readonly PdfIndirectObject indirect;

        #endregion
    }
}
