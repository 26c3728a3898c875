/*
 * Provides static entry points to create or open a zip archive over a stream; both return null for
 * any stream.
 */
using System.IO;
using External.Zip.Internal;

namespace External.Zip
{
    internal static class ZipFactory
    {
        public static ZipWriter CreateArchive(Stream stream)
        { return null; }

        public static ZipReader OpenArchive(Stream stream)
        { return null; }
    }
}
