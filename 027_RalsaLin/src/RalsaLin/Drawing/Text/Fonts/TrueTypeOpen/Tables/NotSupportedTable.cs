// Used by TrueTypeOpenFontTable.Create.
namespace RalsaLin.Drawing.Text.Fonts.TrueTypeOpen.Tables
{
    /// <summary>
    /// A table whose tag the library does not know: its bytes are kept as read and written back
    /// unchanged.
    /// </summary>
    internal sealed class NotSupportedTable : ReadOnlyTable
    {
        internal NotSupportedTable(uint tableTag)
        {
            TableTag = tableTag;
        }

        public override uint TableTag { get; }
    }
}
