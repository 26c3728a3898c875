/*
 * Six public static, non-readonly strings name exposure pairs (N/S, N/E, N/O, S/E, S/O, E/O). The
 * empty-string concatenations leave each literal unchanged.
 */
namespace Torlavo.mDPE
{
    class C_Exposition_bien
    {
        public static string Exposition_1 = "" +"" + "N/S";
        public static string Exposition_2 = "" +"" + "N/E";
        public static string Exposition_3 = "" +"" + "N/O";
        public static string Exposition_4 = "" +"" + "S/E";
        public static string Exposition_5 = "" +"" + "S/O";
        public static string Exposition_6 = "" +"" + "E/O";
    }
}
