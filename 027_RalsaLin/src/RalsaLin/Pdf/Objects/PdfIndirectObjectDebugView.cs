/*
 * Debugger view of a PdfIndirectObject that shows only its value; reading Value here goes through
 * the object's getter, so inspecting an unread object loads it.
 */
using System.Reflection;

namespace RalsaLin.Pdf.Objects
{
    [Obfuscation]
    internal sealed class PdfIndirectObjectDebugView
    {
        private readonly PdfIndirectObject indirect;

        public PdfIndirectObjectDebugView(PdfIndirectObject indirect)
        {
            this.indirect = indirect;
        }

        public PdfBasicObject Value
        {
            get
            {
                return this.indirect.Value;
            }
        }
    }
}
