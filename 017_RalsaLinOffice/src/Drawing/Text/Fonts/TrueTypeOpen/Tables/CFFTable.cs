/*
 * Represents the CFF font table as a read-only table that reports itself shareable, built through
 * the tag factory in TrueTypeOpenFontTable.
 */
using RalsaLin.Office.Drawing.Text.Fonts.TrueTypeOpen.IO;

namespace RalsaLin.Office.Drawing.Text.Fonts.TrueTypeOpen.Tables
{
    internal sealed class CFFTable : ReadOnlyTable
    {
        public override uint TableTag => (uint)KnownTableTag.CFF;

        protected override bool IsShareable => true;

        internal new static TrueTypeOpenFontTable Create()
        {
            return new CFFTable();
        }
    }
}
