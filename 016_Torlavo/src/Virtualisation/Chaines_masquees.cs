// The accessors of hidden strings that the copies of the Virtualisation and printing classes name (007's
// C_DPE_Enum.Derogations_Travaux, Imports_specifiques, C_Exports_specifiques, C_Missions_Nom_Missions_Starndards_ES,
// Mdl_Divers_impression.Inspection_Carrez_Dechets; 024 and 032 name the same), at the bottom of the projects that
// use them. They decode nothing: a lookup gives no text (""), the set-up calls do nothing.
namespace dg3ypDAonQcOidMs0w
{
    public static class WP6RZJql8gZrNhVA9v
    {
        public static string L3hoFlcqP6(int n) { return ""; }
        public static void prXoP4RuYp() { }
        public static void iXLoKRSpAw() { }
    }
}

namespace rE4lpnT863QnijKQK5
{
    public static class hHEYokUTtehNq5ji0d
    {
        public static void lVqKDQrzRIEXH() { }
        public static void osQjRPbzcQKGn() { }
    }
}

namespace StringRuntime
{
    public static class StringDecoder
    {
        public static string Decode(int n) { return ""; }
        public static void Initialize() { }
        public static void Prepare() { }
    }
}

namespace Torlavo
{
    public static class ProtectedStrings
    {
        public static string GetString(int n) { return ""; }
        public static void Initialize() { }
        public static void Prepare() { }

        public static class StringDecoder
        {
            public static string Decode(int n) { return ""; }
            public static void Initialize() { }
            public static void InitializeRuntime() { }
        }
    }
}

namespace RuntimeProtection
{
    public static class RuntimeGuard
    {
        public static void Initialize() { }
    }

    public static class ProtectionGuard
    {
        public static void Initialize() { }
    }
}
