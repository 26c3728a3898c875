/*
 * Declares an empty internal static class in the Zlib namespace.
 */
using External.Zip.Internal.Zlib;

namespace External.Zip.Internal.Zlib
{
    internal static class ZlibConstants
    { }
}
