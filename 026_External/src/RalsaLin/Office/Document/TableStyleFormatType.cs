/*
 * Lists the parts of a table that a table style can format separately. Each member's implicit
 * integer value, from WholeTable at 0 to EvenRow3 at 32, is used directly as the slot index in the
 * style format collection's fixed 33-entry array.
 */
#pragma warning disable 1591

namespace RalsaLin.Office.Document
{
    // do not change the order
    public enum TableStyleFormatType
    {
        WholeTable,
        Header,
        Footer,
        FirstRow,
        LastRow,
        FirstColumn,
        LastColumn,
        OddRowBanding,
        EvenRowBanding,
        OddColumnBanding,
        EvenColumnBanding,
        TopLeftCell,
        TopRightCell,
        BottomLeftCell,
        BottomRightCell,

        OddColumn1,
        OddColumn1FirstRow,
        OddColumn1LastRow,

        EvenColumn1,
        EvenColumn1FirstRow,
        EvenColumn1LastRow,

        OddColumn3,
        OddColumn3FirstRow,
        OddColumn3LastRow,

        EvenColumn3,
        EvenColumn3FirstRow,
        EvenColumn3LastRow,

        OddRow1,
        OddRow2,
        OddRow3,
        EvenRow1,
        EvenRow2,
        EvenRow3,
    }
}
