using System.Windows.Forms;
using Torlavo.Fonction_Communes;

namespace Torlavo.Fonction_Communes.Divers
{
    /// <summary>
    /// Conversion of an entered length to the metre, the unit the surfaces are computed in.
    /// </summary>
    internal static class C_DataTemp
    {
        /// <summary>
        /// In the United States a length is entered in feet and inches (one foot is 12 inches, one
        /// inch 0.0254 m); elsewhere it is entered in metres and kept as it is.
        /// </summary>
        internal static double Convert_To_SI(double longueur, double pouces)
        {
            if (C_Langues_Logiciel.Pays_Programme == C_Langues_Logiciel.C_Pays_Logiciel.USA)
                return (longueur * 12d + pouces) * 0.0254d;
            return longueur;
        }
    }

    /// <summary>
    /// The language in use: its decimal separator and its messages.
    /// </summary>
    internal static class CurrentLangue
    {
        /// <summary>
        /// The decimal separator typed in a length. It is the point, the separator that
        /// Conversion.Val reads when the length is converted.
        /// </summary>
        internal static string _VIRGULE()
        {
            return ".";
        }

        /// <summary>
        /// Message number <paramref name="numero"/> of a section. No translated message is held,
        /// so this gives the section and number.
        /// </summary>
        internal static string _Msg(string section, int numero)
        {
            return section + " " + numero;
        }
    }

    internal static class AppSetting
    {
        /// <summary>The program's name, the title of its message boxes.</summary>
        internal static string NOM_LOGICIEL
        {
            get { return Application.ProductName; }
        }
    }
}
