namespace Torlavo.Virtualisation
{
    /// <summary>
    /// Names of the data-model tables (an instance is what 016.b's QR-code command asks the ADEME service through).
    /// </summary>
    public class C_Virtualisation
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
