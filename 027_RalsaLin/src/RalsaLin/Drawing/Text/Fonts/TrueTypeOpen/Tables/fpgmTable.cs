/*
 * Declares the fpgm table as a read-only table identified by its known tag, with Create as the
 * factory for new instances.
 */
namespace RalsaLin.Drawing.Text.Fonts.TrueTypeOpen.Tables
{
    using TrueTypeOpen.IO;

    internal sealed class fpgmTable : ReadOnlyTable
    {
        public override uint TableTag
        {
            get { return (uint)KnownTableTag.fpgm; }
        }

        protected override bool IsShareable
        {
            get { return true; }
        }

        internal static TrueTypeOpenFontTable Create()
        {
            return new fpgmTable();
        }
    }
}
