/*
 * Wraps a List of installation objects in a COM-visible class. Each member forwards straight to
 * that list, so order, duplicates, null entries and bounds follow List semantics.
 */
using System;
using System.Collections.Generic;
using System.Runtime.InteropServices;

namespace DPE
{
    /// <summary>
    /// AutoDual generates a dual class interface, so COM clients can call these members late-bound
    /// or through the vtable.
    /// </summary>
    [ClassInterfaceAttribute(ClassInterfaceType.AutoDual)]
    public class Comcollections
    {
        internal List<installation> Liste;

        public Comcollections()
        {
            Liste = new List<installation>();
        }

        /// <summary>
        /// An index outside 0..Count-1 throws ArgumentOutOfRangeException from the inner list, as
        /// do Insert and RemoveAt.
        /// </summary>
        public installation this[int index]
        {
            get
            {
                return Liste[index];
            }
            set
            {
                Liste[index] = value;
            }
        }
        public virtual void Add(installation value)
        {
            Liste.Add(value);
        }
        public virtual int Count
        {
            get
            {
                return Liste.Count;
            }
        }
        public virtual int IndexOf(installation value)
        {
            return Liste.IndexOf(value);
        }
        public void Insert(int index, installation value)
        {
            Liste.Insert(index, value);
        }
        public void RemoveAt(int value)
        {
            Liste.RemoveAt(value);
        }
        public bool Contains(installation value)
        {
            return Liste.Contains(value);
        }
    }
}
