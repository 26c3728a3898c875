/*
 * Declares conversions between Color and string. As written, parsing returns Color.Empty and
 * formatting returns null.
 */
using System.Drawing;
namespace Torlavo.Fonction_Communes
{
    public sealed class Mdl_Fonction_Drawing
    {
        public static Color Recuperer_Couleur_From_String(string Couleur_importee)
        {
            return Color.Empty;
        }

        public static string Recuperer_Couleur_To_String(Color Couleur)
        {
            return null;
        }
    }
}
