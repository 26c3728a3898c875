/*
 * Stateless table helpers. As shown, the width and offset calculations return 0 for any table or
 * cell, null included, and FixTableCellMerging leaves the table unchanged.
 */
namespace RalsaLin.Office.Document.Rtf
{
    using RalsaLin.Office.Document.Tables;

    internal static class RtfTableHelper
    {
        #region Methods

        public static double GetCalculatedTableWidth(Table table)
        {
            return 0;
        }

        public static double GetCalculatedTableCellWidth(TableCell tableCell)
        {
            return 0;
        }

        public static void FixTableCellMerging(Table table)
        {
        }

        public static double GetCalculatedTableCellOffset(TableCell tableCell)
        {
            return 0;
        }

        #endregion
    }
}
