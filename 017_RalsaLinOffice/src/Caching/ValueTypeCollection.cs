/*
 * Specializes the freezable collection to struct elements, adding typed IEquatable equality that
 * defers to the base comparison, and one shared frozen empty instance per element type.
 */
using System;
using System.Collections.Generic;

namespace RalsaLin.Office.Caching
{
    internal sealed class ValueTypeCollection<TStruct> : FreezableCollectionBase<TStruct>, IEquatable<ValueTypeCollection<TStruct>> where TStruct : struct, IEquatable<TStruct>
    {
        /// <summary>
        /// Built once per TStruct and passed to Freeze with a null context before any caller can
        /// reach it.
        /// </summary>
        public static readonly ValueTypeCollection<TStruct> EmptyFrozen = CreateEmptyFrozen();

        private static ValueTypeCollection<TStruct> CreateEmptyFrozen()
        {
            var result = new ValueTypeCollection<TStruct>();
            result.Freeze(null);
            return result;
        }

        public ValueTypeCollection()
        {
        }

        public ValueTypeCollection(IEnumerable<TStruct> collection) : base(collection)
        {
        }

        public bool Equals(ValueTypeCollection<TStruct> other)
        {
            return base.Equals(other);
        }
    }
}
