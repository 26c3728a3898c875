/*
 * Lists line join styles, round, bevel and miter, with no XEnum tags.
 */
namespace RalsaLin.DrawingML
{
    enum LineFormatDataJoinType
    {
        Round,
        Bevel,
        Miter,
    }
}
