namespace TypeOutil
{
    /// <summary>
    /// Used by C_Z_EDL_Reperage's sorts by insertion: of two texts, the one that comes after in the
    /// order of the current culture; of two equal texts, the second.
    /// </summary>
    public static class ManipString
    {
        public static string MettreApres(string texte1, string texte2)
        {
            return string.Compare(texte1, texte2, System.StringComparison.CurrentCulture) > 0 ? texte1 : texte2;
        }
    }
}
