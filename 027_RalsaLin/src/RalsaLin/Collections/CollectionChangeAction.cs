/*
 * The kind of collection change: add, remove, or a full refresh.
 */
namespace RalsaLin.Collections {
	internal enum CollectionChangeAction {
		Add,
		Remove,
		Refresh
	}
}
