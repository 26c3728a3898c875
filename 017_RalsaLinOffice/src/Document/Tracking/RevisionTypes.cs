namespace RalsaLin.Office.Document.Tracking
{
    /// <summary>
    /// Specifies the color to draw around a changed revision element.
    /// </summary>
    public enum RevisionColor
    {
        /// <summary>
        /// Black is declared first, so an unset RevisionColor reads as Black.
        /// </summary>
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
        Yellow
    }

    /// <summary>
    /// Specifies the type of a revision.
    /// </summary>
    public enum RevisionType
    {
        /// <summary>
        /// Insert is zero, so an unset RevisionType reads as Insert.
        /// </summary>
        Insert, Delete, MoveFrom, MoveTo, FormatChange
    }

    public enum RevisionTextEffect
    {
        None, Color, Bold, Italic, Underline, DoubleUnderline, StrikeThrough, DoubleStrikeThrough
    }

    /// <summary>
    /// Specifies which kinds of revisions are shown.
    /// </summary>
    [System.Flags]
    public enum ShowRevisionType
    {
        None = 0,
        Insertions = 1 << 0,
        Deletions = 1 << 1,
        Formatting = 1 << 2,
        MovedFrom = 1 << 3,
        MovedTo = 1 << 4,
        /// <summary>
        /// All = 1 + 2 + 4 + 8 + 16 = 31. A new flag must also be added here, or All will leave it
        /// out.
        /// </summary>
        All = Insertions | Deletions | Formatting | MovedFrom | MovedTo
    }
}
