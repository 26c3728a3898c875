/*
 * What extraction does when the target file already exists on disk.
 */
namespace External.Zip.Internal {
	internal enum ExtractExistingFileAction {
		Throw,
		OverwriteSilently,
		DoNotOverwrite,
		InvokeExtractProgressEvent,
	}
}
