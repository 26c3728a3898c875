/*
 * Exposes three shared, mutable static strings; none is initialised, so each reads null until
 * assigned.
 */
namespace Torlavo.Virtualisation
{
    public class C_Z_HomeInspection_Criteres_Item_Type
    {
        public static string General;

        public static string Technical;

        public static string Autres;
    }
}
