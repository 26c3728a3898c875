namespace Torlavo.mDPE
{
    /// <summary>
    /// The string helpers that C_Chauffage_details' setters call (the Visual Basic functions they
    /// were written with): Trim cuts the spaces at both ends, IsNothingOrEmpty tells a missing or
    /// empty text.
    /// </summary>
    internal static class StringsHelper
    {
        internal static string Trim(string valeur) => Microsoft.VisualBasic.Strings.Trim(valeur);
    }

    internal static class GlobalVariables
    {
        internal static class SharedExtensions
        {
            internal static bool IsNothingOrEmpty(string valeur) => string.IsNullOrEmpty(valeur);
        }
    }
}
