using System.Drawing;

namespace Torlavo.Fonction_Communes
{
    /// <summary>
    /// Constants shared by the settings: the default colours of
    /// the asbestos results, green for absence, red for presence, orange for a material that may
    /// hold some.
    /// </summary>
    public static class Constantes_Global
    {
        public static readonly Color Amiante_couleur_absence = Color.Green;
        public static readonly Color Amiante_couleur_presence = Color.Red;
        public static readonly Color Amiante_couleur_suceptible = Color.Orange;
    }
}
