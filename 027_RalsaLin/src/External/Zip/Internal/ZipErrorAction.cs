/*
 * Chooses how a zip error is handled: throw, skip, retry or raise an event.
 */
namespace External.Zip.Internal {
	internal enum ZipErrorAction {
		Throw,
		Skip,
		Retry,
		InvokeErrorEvent,
	}
}
