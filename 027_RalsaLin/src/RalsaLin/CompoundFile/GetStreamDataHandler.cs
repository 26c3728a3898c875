/*
 * Handler that returns the byte contents of a given OLE2 stream.
 */
namespace RalsaLin.CompoundFile {

	internal delegate byte[] GetStreamDataHandler(Ole2Stream stream);

}
