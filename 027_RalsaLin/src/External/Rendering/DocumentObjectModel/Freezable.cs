using System.Runtime.CompilerServices;

namespace External.Rendering.DocumentObjectModel
{
    /// <summary>
    /// Makes object immutable.
    /// </summary>
    internal abstract class Freezable
    {
        /// <summary>
        /// IsFrozen has a private setter, so derived classes can read the flag but only Freezable
        /// can change it. By the doc comment it never returns to false.
        /// </summary>
        private bool isFrozen;

        /// <summary>
        /// Gets a value indicating whether the object is frozen.
        /// A frozen object can't be unfrozen.
        /// </summary>
        public bool IsFrozen
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get { return this.isFrozen; }
            [MethodImpl(MethodImplOptions.NoInlining)]
            private set { this.isFrozen = value; }
        }

        /// <summary>
        /// Provides no further changes.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        public void Freeze()
        {
            this.isFrozen = true;
        }

        /// <summary>
        /// Protected, so it is reachable only from Freezable and its derived classes.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        protected void ExceptionIfFrozen()
        {
            if (this.isFrozen)
                throw new System.InvalidOperationException("The object is frozen and cannot be changed.");
        }

        /// <summary>
        /// A protected constructor on an abstract class means instances exist only as derived
        /// types.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        protected Freezable()
        {
        }
    }
}
