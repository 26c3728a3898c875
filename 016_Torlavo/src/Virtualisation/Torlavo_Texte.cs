namespace Torlavo.Virtualisation
{
    /// <summary>
    /// Declared nowhere in the parts; written from its caller (C_Z_Carrez_Resume): the texts of the
    /// screens, looked up by control and variable name. No file of texts ships with the parts, so
    /// every lookup gives an empty text.
    /// </summary>
    public static class Torlavo_Texte
    {
        public static string Variable_Formate(string nom_controle, string nom_variable)
        {
            return "";
        }
    }
}
