using System.Diagnostics;

namespace RalsaLin.Caching
{
    /// <summary>
    /// A base implementation of <see cref="IFreezable"/>.
    /// </summary>
    internal abstract class Freezable : IFreezable
    {
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private bool isFrozen;

        /// <inheritdoc/>
        public abstract override bool Equals(object other);

        /// <inheritdoc/>
        public abstract override int GetHashCode();

        /// <inheritdoc/>
        public bool IsFrozen => isFrozen;

        /// <inheritdoc/>
        public void Freeze(object context)
        {
            // Mutable children are frozen, or swapped for cached instances, before this object is
            // marked frozen, so a frozen object never refers to a mutable child.
            FreezeMutableFields(context);

            this.isFrozen = true;
        }

        /// <summary>
        /// Recursively freezes all mutable fields. When implementing, this method
        /// should call this method directly on all of its IFreezable mutable field
        /// members.
        /// </summary>
        /// <param name="context">
        /// The context of the freezable.
        /// </param>
        protected virtual void FreezeMutableFields(object context)
        {
        }

        /// <summary>
        /// Freezes the specified mutable field.
        /// </summary>
        /// <typeparam name="TValue">The type of the field.</typeparam>
        /// <param name="field">
        /// The field to freeze.
        /// </param>
        /// <param name="context">
        /// The context of the freezable.
        /// </param>
        protected void FreezeMutableField<TValue>(ref TValue field, object context) where TValue : IFreezable
        {
            CachingHelper.FreezeMutableField<TValue>(ref field, context);
        }

        //===---------------------------------------------------------------------------
        #region IFreezable Clone Operations
        //===---------------------------------------------------------------------------

        /// <summary>
        /// Creates a mutable clone of this <see cref="Freezable"/>, which shares the references of the original.
        /// </summary>
        /// <returns>A mutable clone of this <see cref="Freezable"/>.</returns>
        public Freezable Clone()
        {
            // MemberwiseClone copies references, so the clone starts out sharing every child with
            // the original.
            Freezable clone = (Freezable)MemberwiseClone();
            clone.isFrozen = false;

            // Children of a frozen original are all frozen and can be shared; only a mutable
            // original has mutable children that must be copied so that the two do not alias.
            if (!this.isFrozen)
            {
                clone.CloneMutableFields();
            }
            return clone;
        }

        /// <summary>
        /// Recursively clones all mutable fields. When implementing, this method
        /// should call this method directly on all of its IFreezable mutable field
        /// members.
        /// </summary>
        protected virtual void CloneMutableFields()
        {
        }

        /// <summary>
        /// Clones the specified mutable field.
        /// </summary>
        /// <typeparam name="TValue">The type of the field.</typeparam>
        /// <param name="field">
        /// The field to clone.
        /// </param>
        protected void CloneMutableField<TValue>(ref TValue field) where TValue : IFreezable
        {
            CachingHelper.CloneMutableField<TValue>(ref field);
        }

        /// <summary>
        /// Creates a mutable clone of this <see cref="IFreezable"/>, which shares the references of the original.
        /// </summary>
        /// <returns>A mutable clone of this <see cref="IFreezable"/>.</returns>
        object IFreezable.Clone()
        {
            // The interface returns the same mutable clone as the public Clone method.
            return this.Clone();
        }

        //===---------------------------------------------------------------------------
        #endregion IFreezable Clone Operations
        //===---------------------------------------------------------------------------
    }
}
