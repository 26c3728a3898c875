namespace Torlavo.Virtualisation
{
    /// <summary>
    /// Names of the data-model tables.
    /// </summary>
    public static class C_Virtualisation
    {
        /// <summary>
        /// The name of the table that holds the given class's data: the class name without its
        /// C_ prefix (as Table_Z_DPE_ERE = "Z_DPE_ERE"), which callers already give.
        /// </summary>
        public static string T(string nomTable)
        {
            return nomTable;
        }
    }
}
