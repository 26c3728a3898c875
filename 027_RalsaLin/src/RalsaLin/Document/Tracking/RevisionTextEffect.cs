/*
 * Lists how revised text can be marked, with None as the zero default.
 */
namespace RalsaLin.Document.Tracking
{
    public enum RevisionTextEffect
    {
        None,
        Color,
        Bold,
        Italic,
        Underline,
        DoubleUnderline,
        StrikeThrough,
        DoubleStrikeThrough,
    }
}
