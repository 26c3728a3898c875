namespace Torlavo.Virtualisation
{
    /// <summary>
    /// Translation of the texts that the data model writes in French.
    /// </summary>
    public static class F_Trad
    {
        /// <summary>
        /// Gives the text in the software's language. The texts are written in French and there is
        /// no translation table, so the French text is given back.
        /// sEcrireTraduction asks that a text without translation be recorded; with no table
        /// there is nowhere to record it.
        /// </summary>
        public static string L(string texte, bool sEcrireTraduction = true)
        {
            return texte;
        }
    }
}
