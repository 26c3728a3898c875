namespace RalsaLin.Document.OpenXml;

internal sealed class ThemeFonts
{
    public string MinorLatin { get; set; }

    public string MajorLatin { get; set; }

    public string MinorEastAsia { get; set; }

    public string MajorEastAsia { get; set; }

    /// <summary>
    /// Maps a theme font slot name to a font; East Asian slots fall back to Latin when empty,
    /// unknown slots return null.
    /// </summary>
    public string GetFontName(string themeFontType)
    {
        return themeFontType switch
        {
            "minorAscii" or "minorHAnsi" => MinorLatin,
            "majorAscii" or "majorHAnsi" => MajorLatin,
            "minorEastAsia" => !string.IsNullOrEmpty(MinorEastAsia) ? MinorEastAsia : MinorLatin,
            "majorEastAsia" => !string.IsNullOrEmpty(MajorEastAsia) ? MajorEastAsia : MajorLatin,
            _ => null,
        };
    }
}
