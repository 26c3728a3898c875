/*
 * Handler that is called for each directory entry visit, with visit arguments.
 */
namespace RalsaLin.CompoundFile {

	internal delegate void VisitDirectoryEntryHandler(VisitDirectoryEntryArgs args);

}
