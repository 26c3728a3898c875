namespace Torlavo.mDPEImp
{
    /// <summary>
    /// Texts written in the program's fixed language (French). Langue_Fixe marks such a text and
    /// hands it back as it is.
    /// </summary>
    public static class C_FWK
    {
        public static string Langue_Fixe(string texte)
        {
            return texte;
        }
    }

    /// <summary>
    /// Accessor of the hidden resource texts (indexed by codes such as "L->180f"). It decodes
    /// nothing: every text comes back empty.
    /// </summary>
    internal static class LCIndex_Resources
    {
        internal static string get_Resource(string code, object[] arguments)
        {
            return "";
        }
    }
}
