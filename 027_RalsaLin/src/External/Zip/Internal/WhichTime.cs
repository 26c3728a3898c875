/*
 * Selects which file timestamp to use: access, modification or creation.
 */
namespace External.Zip.Internal {
	internal enum WhichTime {
		atime,
		mtime,
		ctime
	}
}
