namespace Torlavo.Virtualisation
{
    /// <summary>
    /// The texts of the screens (C_Z_Carrez_Resume), looked up by control and variable name. There is
    /// no file of texts, so every lookup gives an empty text.
    /// </summary>
    public static class Torlavo_Texte
    {
        public static string Variable_Formate(string nom_controle, string nom_variable)
        {
            return "";
        }
    }
}
