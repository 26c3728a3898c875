// The accessors that the package and fixed-content files call: the hidden-string
// accessor (it returns no decoded text), its start and concatenation helpers, and the integer
// constants those files name (their values follow from each use: the separator's length, the
// first character, the digit after "rId").
namespace kZ5SQN9RGg1AGFIbgP
{
    internal static class d0qD5r1OnnYvQGmNVw
    {
        internal static void FgGGydmTP()
        {
        }

        internal static string G4XCtAhEO(int index) => "";

        internal static string I1CETuU5y(string a, string b, string c, string d) => string.Concat(a, b, c, d);
    }
}

internal static class GdmPqBJnQGIsOtkOhi
{
    internal const int h8awJ0DAu = 0;
    internal const int nUMyqH2aX = 0;
    internal const int bAYjpqBHE = 1;
    internal const int eEUvdJM43 = 3;
}

namespace MS.Internal.Packaging
{
    /// <summary>The argument checks of the package relationships.</summary>
    internal static class Validation
    {
        internal static void CheckString(string value, string name, bool checkForNull)
        {
            if (checkForNull && value == null)
                throw new System.ArgumentNullException(name);
        }
    }
}
