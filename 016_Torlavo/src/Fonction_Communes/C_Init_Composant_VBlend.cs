namespace Torlavo.Fonction_Communes
{
    // --------------------------------------------------
    // Clé DEV pour TEST license périmées VBLEND
    #region Clé DEV pour TEST license périmées VBLEND
    /// <summary>
    /// Clé DEV pour TEST license périmées VBLEND
    /// </summary>
    public class C_Init_Composant_VBlend
    {
        /// <summary>
        /// Returns the same constant on every call. Changing the key means editing this line.
        /// </summary>
        public static string licence_key()
        {
            return "VIBLEND_LICENSE_KEY_PLACEHOLDER";
        }
    }

    #endregion
}
