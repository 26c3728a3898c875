namespace ZalmeRix
{
    /// <summary>
    /// Accessor of the program's hidden strings. Their texts are not
    /// decoded here: each one reads as empty.
    /// </summary>
    internal static class Chaines_Protegees
    {
        internal static string Lire(int n)
        {
            return "";
        }
    }
}
