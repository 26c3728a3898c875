/*
 * A fixed-length, read-only view of visuals whose slots start as default values and can be filled
 * by index from within the assembly.
 */
using System.Collections.ObjectModel;

namespace External.Fixed.StructureRecognition
{
    internal sealed class ReadOnlyVisualCollection<T> : ReadOnlyCollection<T> where T : Visual
    {
        public ReadOnlyVisualCollection(int count)
            : base(new T[count])
        {
        }

        /// <summary>
        /// Hides the base indexer to add an internal setter that writes straight into the wrapped
        /// array.
        /// </summary>
        public new T this[int index]
        {
            get
            {
                return Items[index];
            }
            internal set
            {
                Items[index] = value;
            }
        }
    }
}
