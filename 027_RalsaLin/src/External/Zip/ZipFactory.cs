/*
 * Hands out the DotNetZip-backed reader or writer for a stream, so callers see only the abstract
 * ZipReader and ZipWriter types.
 */
#pragma warning disable 1591
#pragma warning disable 419

namespace External.Zip
{
    using ZipStream = System.IO.Stream;

    internal static class ZipFactory
    {
        public static ZipWriter CreateArchive(ZipStream stream)
        {
            return new DotNetZipWriter(stream);
        }

        public static ZipReader OpenArchive(ZipStream stream)
        {
            return new DotNetZipReader(stream);
        }
    }
}
