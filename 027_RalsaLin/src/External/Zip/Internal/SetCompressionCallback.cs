/*
 * Returns the compression level for a file from its local name and archive name.
 */
using External.Zip.Internal.Zlib;
using CompressionLevel = Ionic.Zlib.CompressionLevel;

namespace External.Zip.Internal {

	internal delegate CompressionLevel SetCompressionCallback (string localFileName, string fileNameInArchive);

}
