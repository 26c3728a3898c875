using System;

namespace RalsaLin.Caching
{
    internal sealed class FreezableCollection<TFreezable> : FreezableCollectionBase<TFreezable>, IEquatable<FreezableCollection<TFreezable>> where TFreezable : IFreezable, IEquatable<TFreezable>
    {
        /// <summary>
        /// An empty and frozen instance of this <see cref="FreezableCollection{TFreezable}"/>.
        /// </summary>
        public static readonly FreezableCollection<TFreezable> EmptyFrozen = CreateEmptyFrozen();

        /// <summary>
        /// The shared empty instance is frozen, so callers must clone it before adding items.
        /// </summary>
        private static FreezableCollection<TFreezable> CreateEmptyFrozen()
        {
            FreezableCollection<TFreezable> empty = new FreezableCollection<TFreezable>();
            empty.Freeze(null);
            return empty;
        }

        /// <summary>
        /// Recursively freezes all mutable fields. When implementing, this method
        /// should call this method directly on all of its IFreezable mutable field
        /// members.
        /// </summary>
        /// <param name="context">
        /// The context of the freezable.
        /// </param>
        protected override void FreezeMutableFields(object context)
        {
            for (int index = 0; index < this.Count; index++)
            {
                TFreezable original = this[index];
                TFreezable value = original;
                // Freezing may return an equal instance from a cache, so a changed reference is
                // written back into the collection.
                this.FreezeMutableField(ref value, context);
                if (!ReferenceEquals(value, original))
                {
                    // The item is written back before the base method runs, so the base freezes
                    // while the list holds the new references.
                    this[index] = value;
                }
            }

            base.FreezeMutableFields(context);
        }

        /// <summary>
        /// Recursively clones all mutable fields. When implementing, this method
        /// should call this method directly on all of its IFreezable mutable field
        /// members.
        /// </summary>
        protected override void CloneMutableFields()
        {
            // The base clones first, and only then are items copied out of the collection, so that
            // those items are the ones replaced.
            base.CloneMutableFields();

            for (int index = 0; index < this.Count; index++)
            {
                TFreezable original = this[index];
                TFreezable value = original;
                this.CloneMutableField(ref value);
                if (!ReferenceEquals(value, original))
                {
                    this[index] = value;
                }
            }
        }

        /// <summary>
        /// Determines whether this <see cref="FreezableCollection{TFreezable}"/> instance is equal to the provided one.
        /// </summary>
        /// <param name="other">
        /// The <see cref="FreezableCollection{TFreezable}"/> to compare to this instance.
        /// </param>
        /// <returns>
        /// <see langword="true"/> if the two <see cref="FreezableCollection{TFreezable}"/> share all members equal in value; otherwise <see langword="false"/>.
        /// </returns>
        public bool Equals(FreezableCollection<TFreezable> other)
        {
            // The cast selects the base class overload, so this does not call itself.
            return base.Equals((FreezableCollectionBase<TFreezable>)other);
        }
    }
}
