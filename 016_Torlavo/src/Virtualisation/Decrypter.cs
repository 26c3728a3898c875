namespace Torlavo.CommonTorlavo
{
    /// <summary>
    /// Used by C_Z_ERNT_ERPS_TYPES, whose file imports this namespace. The labels it is given are
    /// already plain text: it hands each back as it is and decodes nothing.
    /// </summary>
    public static class Décrypter
    {
        public static string R_MS(string texte)
        {
            return texte;
        }
    }
}
