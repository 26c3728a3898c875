/*
 * Gathers, as public static strings, the labels of the ERNT card kinds: first-page fiches, recent
 * decrees, zoomed, mini, plain and Google maps. None is readonly, so any assignment changes the
 * value for every reader.
 */
namespace Torlavo.Virtualisation
{
    /// <summary>
    /// Définition d'une carte ERNT ( fragilité foudre: Google, cadastre ...)
    /// </summary>
    public class C_Z_ERNT_CARTES_TYPES
    {
        public static string fiches_1 = "fiches_1ère_page";
        public static string arretes_2 = "Arrêtes catatrophes récentes"; 
        public static string cartesZoom_4 = "cartesZoom_2+mini";
        public static string cartes_0 = "cartes";
        public static string cartes_Google = "cartes_Google";
        public static string cartesMini_3 = "cartesMini_1er_page";
    }
}
