// The start call that the static constructors of the fixed-content reader make, like the one in
// External/HiddenStrings.cs (it does nothing here and decodes nothing).
namespace fJs8l3DpXtivckXTqR
{
    internal static class TgQgN68JaUHZKveHwD
    {
        internal static void MLx4Q2xYLgvWr()
        {
        }
    }
}
