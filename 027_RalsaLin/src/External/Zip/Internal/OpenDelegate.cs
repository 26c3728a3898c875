/*
 * Callback that returns the stream to read for the named entry.
 */
using System.IO;

namespace External.Zip.Internal {

	internal delegate Stream OpenDelegate (string entryName);

}
