// The accessors of hidden strings that C_Missions_Nom_Missions_Starndards_US calls, declared nowhere in
// the suite. They decode nothing: the lookup gives no text (""), the two set-up calls do nothing.
namespace dg3ypDAonQcOidMs0w
{
    internal static class WP6RZJql8gZrNhVA9v
    {
        internal static string L3hoFlcqP6(int n) { return ""; }
        internal static void prXoP4RuYp() { }
        internal static void iXLoKRSpAw() { }
    }
}

namespace rE4lpnT863QnijKQK5
{
    internal static class hHEYokUTtehNq5ji0d
    {
        internal static void osQjRPbzcQKGn() { }
    }
}
