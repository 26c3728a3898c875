/*
 * Contract that cached values meet, as ICache requires: freeze, clone, equality, hashing.
 */
namespace RalsaLin.Caching {
	internal interface IFreezable {
		bool IsFrozen { get; }

		void Freeze(object context);

		object Clone();

		bool Equals(object other);

		int GetHashCode();
	}
}
