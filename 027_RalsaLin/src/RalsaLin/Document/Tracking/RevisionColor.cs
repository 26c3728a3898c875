/*
 * Lists the colors for marking revisions. The values are implicit and run from Black at 0 to
 * Yellow at 21, so reordering the members changes any stored numbers.
 */
namespace RalsaLin.Document.Tracking
{
    public enum RevisionColor
    {
        Black,
        Blue,
        BrightGreen,
        LightPink,
        LightBlue,
        LightYellow,
        LightPurple,
        LightGreen,
        LightOrange,
        DarkBlue,
        DarkRed,
        DarkYellow,
        Gray25,
        Gray50,
        Green,
        Pink,
        Red,
        Teal,
        Turquoise,
        Violet,
        White,
        Yellow,
    }
}
