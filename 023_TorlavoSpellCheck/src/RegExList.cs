namespace Torlavo.SpellCheck
{
    /// <summary>
    /// Word pattern for French text: apostrophes and hyphens stay inside a word, so "aujourd'hui"
    /// and "peut-être" each match once.
    /// </summary>
    public static class RegexList
    {
        // \p{L} - toutes les lettres
        public static string SplitWords { get => @"\b[\p{L}'-]+\b"; }
    }
}
