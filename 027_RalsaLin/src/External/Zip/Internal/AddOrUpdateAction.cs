/*
 * Chooses whether adding an entry may also update one that already exists.
 */
namespace External.Zip.Internal {
	internal enum AddOrUpdateAction {
		AddOnly,
		AddOrUpdate,
	}
}
