/*
 * Records where an entry's data comes from: the file system, a stream, or elsewhere.
 */
namespace External.Zip.Internal {
	internal enum ZipEntrySource {
		None,
		FileSystem,
		Stream,
		ZipFile,
		WriteDelegate,
		JitStream,
		ZipOutputStream,
	}
}
