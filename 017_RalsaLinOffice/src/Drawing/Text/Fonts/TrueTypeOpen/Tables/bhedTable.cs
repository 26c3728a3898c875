/*
 * Reuses the head table's behaviour for the bhed tag, differing only in the tag it reports and the
 * factory that builds it.
 */
using RalsaLin.Office.Drawing.Text.Fonts.TrueTypeOpen.IO;

namespace RalsaLin.Office.Drawing.Text.Fonts.TrueTypeOpen.Tables
{
    internal sealed class bhedTable : headTable
    {
        public override uint TableTag => (uint)KnownTableTag.bhed;

        internal static new TrueTypeOpenFontTable Create()
        {
            return new bhedTable();
        }
    }
}
