namespace RalsaLin.Office.Document.Rtf
{
    /// <summary>
    /// None is zero, so a token whose kind was never set reads as None rather than as any real
    /// token kind.
    /// </summary>
    internal enum RtfTokenType
    {
        None,
        //a sequence of letters followed by an optional parameter, 
        //which may be a negative value
        //e.g., \abc123, \abc-123
        ControlWord,

        //a single character pseudoword
        //e.g., \*, \', \~, \_, \-, \{, \}, \\
        ControlSymbol,

        //MS recommended to ignore unknown destinations that begin with \*
        //fldinst, \shp\shpinst
        IgnorableDestination,

        //a sequence of characters
        //e.g., "Am", "I"
        Text,

        //a sequence of bytes
        BinaryData,

        //end of file
        Eof,

        //start of a group
        GroupStart,

        //end of a group
        GroupEnd,

        //separator between \rtf and codepage, defaultlangid, defaultfont
        //e.g., {\rtf1\ansi\ansicpg1252\deff1...
        Separator
    }

    /// <summary>
    /// Undefined is declared last, so default(RtfUnit) is Twips, not Undefined. Set Undefined
    /// explicitly where no unit applies.
    /// </summary>
    internal enum RtfUnit
    {
        Twips,
        HalfPts,
        QuarterPts,
        Lines,
        EMU,
        CharUnit100,
        Undefined
    }
}
