namespace Torlavo.Virtualisation
{
    /// <summary>
    /// Default values given to the fields of a new data-model object.
    /// </summary>
    public static class ValeursDefaut
    {
        /// <summary>A text field starts empty (never null).</summary>
        public static string ValeurString()
        {
            return string.Empty;
        }
    }
}
