/*
 * Reuses all headTable behaviour and only reports a different tag, so the factory can build it for
 * bhed.
 */
namespace RalsaLin.Drawing.Text.Fonts.TrueTypeOpen.Tables
{
    internal sealed class bhedTable : headTable
    {
        internal static TrueTypeOpenFontTable Create()
        {
            return new bhedTable();
        }

        public override uint TableTag
        {
            get
            {
                return (uint)KnownTableTag.bhed;
            }
        }
    }
}
