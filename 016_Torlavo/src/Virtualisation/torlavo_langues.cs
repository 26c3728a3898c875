namespace Torlavo_langages
{
    /// <summary>
    /// The accessor of the program's hidden texts that C_Z_DPE_2012_General names:
    /// it decodes nothing and gives no text.
    /// </summary>
    public static class torlavo_langues
    {
        public static string L3hoFlcqP6(int cle) { return ""; }
    }
}
