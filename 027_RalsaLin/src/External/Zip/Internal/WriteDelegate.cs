/*
 * Callback that writes the named entry's content into a given stream.
 */
using System.IO;

namespace External.Zip.Internal {

	internal delegate void WriteDelegate (string entryName, Stream stream);

}
