/*
 * Table object for the CFF tag, built by the static Create factory; it keeps ReadOnlyTable
 * behaviour and overrides IsShareable to true, where the base default is false.
 */
namespace RalsaLin.Drawing.Text.Fonts.TrueTypeOpen.Tables
{
    internal sealed class CFFTable : ReadOnlyTable
    {
        internal static TrueTypeOpenFontTable Create()
        {
            return new CFFTable();
        }

        public override uint TableTag
        {
            get
            {
                return (uint)KnownTableTag.CFF;
            }
        }

        protected override bool IsShareable
        {
            get
            {
                return true;
            }
        }
    }
}
