/*
 * Exposes the prep table as an opaque ReadOnlyTable, carried unchanged through writing and
 * subsetting.
 */
using RalsaLin.Office.Drawing.Text.Fonts.TrueTypeOpen.IO;

namespace RalsaLin.Office.Drawing.Text.Fonts.TrueTypeOpen.Tables
{
    internal sealed class prepTable : ReadOnlyTable
    {
        internal static TrueTypeOpenFontTable Create() { return new prepTable(); }

        public override uint TableTag { get { return 0x70726570U/*prep*/; } }
        protected override bool IsShareable { get { return true; } }
    }
}
