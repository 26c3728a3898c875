/*
 * Callback that receives an entry name and its stream once writing is done.
 */
using System.IO;

namespace External.Zip.Internal {

	internal delegate void CloseDelegate (string entryName, Stream stream);

}
