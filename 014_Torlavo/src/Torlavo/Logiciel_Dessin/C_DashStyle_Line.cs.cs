/*
 * Holds three public static, writable string fields that are shared across the whole program.
 */
namespace Torlavo.Logiciel_Dessin
{
    class C_DashStyle_Line
    {
        public static string Continu = "";
        public static string Tiraits = "";
        public static string Mixte = "";
    }

}
