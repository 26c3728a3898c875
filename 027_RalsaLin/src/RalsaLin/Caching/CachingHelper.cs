using System;
using System.Collections.Generic;
using System.Linq;

namespace RalsaLin.Caching
{
    /// <summary>
    /// A helper class that provides utility methods for caching freezables.
    /// </summary>
    internal static class CachingHelper
    {
        /// <summary>
        /// Changes a field to the specified value.
        /// </summary>
        /// <typeparam name="TValue">The type of the value.</typeparam>
        /// <param name="item">The owner of the field.</param>
        /// <param name="field">The field to change.</param>
        /// <param name="value">The new value of the field.</param>
        public static void SetField<TValue>(this IFreezable item, ref TValue field, TValue value)
        {
            field = value;
        }

        /// <summary>
        /// Gets a field from the specified provider.
        /// </summary>
        /// <param name="provider">The provider that provides the field.</param>
        /// <typeparam name="TValue">The type of the value.</typeparam>
        /// <returns>The field provided by the provider.</returns>
        public static TValue GetField<TValue>(this IFieldProvider<TValue> provider) where TValue : IFreezable
        {
            return provider.Field;
        }

        /// <summary>
        /// Gets data from the specified provider.
        /// </summary>
        /// <param name="provider">The provider that provides the data.</param>
        /// <typeparam name="TValue">The type of the value.</typeparam>
        /// <returns>The first data that is not <see langword="null"/>, or the default value.</returns>
        public static TValue GetData<TValue>(this IDataProvider<TValue> provider) where TValue : IFreezable
        {
            var data = provider.Data;
            if (data == null)
            {
                return default(TValue);
            }
            else
            {
                // Null entries are skipped, so a provider whose data holds only nulls yields the
                // default value, the same as a null sequence.
                return data.FirstOrDefault(value => (value != null));
            }
        }

        /// <summary>
        /// Gets data from the specified provider, and addresses its properties.
        /// </summary>
        /// <param name="provider">The provider that provides the data.</param>
        /// <param name="func">The function that addresses the properties of the data.</param>
        /// <typeparam name="TValue">The type of the data.</typeparam>
        /// <typeparam name="TParameter">The type of the parameter.</typeparam>
        /// <returns>The addressed property, or the default value.</returns>
        public static TParameter GetData<TValue, TParameter>(this IDataProvider<TValue> provider, Func<TValue, TParameter> func) where TValue : IFreezable
        {
            var data = provider.Data;
            if (data != null)
            {
                var transferred = data.Where(d => (d != null)).Select(func);
                // For non-atomic data the lookup falls through to later data until some entry
                // yields a non-null property, so a value missing on the first entry can be
                // inherited from a parent.
                if (!provider.IsDataAtomic)
                {
                    return transferred.FirstOrDefault(value => (value != null));
                }
                else
                {
                    // Atomic data is taken whole from the first non-null entry, even when the
                    // selected property is null; later entries are never consulted.
                    return transferred.FirstOrDefault();
                }
            }
            else
            {
                return default(TParameter);
            }
        }

        /// <summary>
        /// Gets derived data from the specified provider.
        /// </summary>
        /// <param name="provider">The provider that provides the derived data.</param>
        /// <typeparam name="TValue">The type of the value.</typeparam>
        /// <typeparam name="TDerivedValue">The type of the derived value.</typeparam>
        /// <returns>The leading data of the derived type.</returns>
        public static IEnumerable<TDerivedValue> SelectData<TValue, TDerivedValue>(this IDataProvider<TValue> provider) where TValue : IFreezable where TDerivedValue : class, TValue
        {
            var data = provider.Data;
            if (data != null)
            {
                using (var enumerator = data.GetEnumerator())
                {
                    while (enumerator.MoveNext())
                    {
                        var value = enumerator.Current;
                        if (value != null)
                        {
                            var typedValue = value as TDerivedValue;
                            // Enumeration stops at the first non-null entry that is not of the
                            // derived type, so only the leading run of derived values is returned,
                            // not every derived value in the sequence.
                            if (typedValue == null)
                            {
                                break;
                            }
                            yield return typedValue;
                        }
                    }
                }
            }
        }

        /// <summary>
        /// Gets data from the specified provider, and selects other data based on the specified data.
        /// </summary>
        /// <typeparam name="TValueIn">The type of the data to get.</typeparam>
        /// <typeparam name="TValueOut">The type of the data to select.</typeparam>
        /// <param name="provider">The provider that provides the data to get.</param>
        /// <param name="selector">The function that selects the data based on the data to get.</param>
        /// <returns>The selected data that is not <see langword="null"/>.</returns>
        public static IEnumerable<TValueOut> SelectData<TValueIn, TValueOut>(this IDataProvider<TValueIn> provider, Func<TValueIn, TValueOut> selector) where TValueIn : IFreezable
        {
            var data = provider.Data;
            if (data != null)
            {
                using (var enumerator = data.GetEnumerator())
                {
                    while (enumerator.MoveNext())
                    {
                        var value = enumerator.Current;
                        if (value != null)
                        {
                            var selectedValue = selector(value);
                            if (selectedValue != null)
                            {
                                yield return selectedValue;
                            }
                        }
                    }
                }
            }
        }

        /// <summary>
        /// Gets a field and the parent field of the provider, may also extend them.
        /// </summary>
        public static IEnumerable<TValue> ConcatData<TValue>(this IFieldProvider<TValue> provider, IDataProvider<TValue> parentProvider, params TValue[] additionalData) where TValue : IFreezable
        {
            // The own field comes first, even when it is null, so that callers reading the first
            // non-null entry see it ahead of the parent data and any additional data.
            var field = provider.Field;
            yield return field;

            if (parentProvider != null)
            {
                // The parent's Data is enumerated directly and is treated as empty when null,
                // like in the other readers.
                using (var enumerator = (parentProvider.Data ?? Enumerable.Empty<TValue>()).GetEnumerator())
                {
                    while (enumerator.MoveNext())
                    {
                        var value = enumerator.Current;
                        yield return value;
                    }
                }
            }

            // Additional data goes last, so it only fills in what neither the field nor the parent
            // supplied.
            for (int index = 0; index < additionalData.Length; index++)
            {
                TValue value = additionalData[index];
                yield return value;
            }
        }

        public static void SetData<TValue, TParameter>(this IDataProvider<TValue> provider, Action<TValue, TParameter> action, TParameter parameter) where TValue : class, IFreezable, new()
        {
            // The effective data may belong to a parent rather than to this provider, so it is
            // compared with Field before any change is made.
            TValue data = provider.GetData();
            bool changed = false;
            if (data == null)
            {
                data = new TValue();
                changed = true;

            }
            else if (data != provider.Field)
            {
                // Inherited atomic data is copied whole before the change, while inherited
                // non-atomic data starts from a fresh instance so that unset properties keep
                // falling through to the parent.
                data = provider.IsDataAtomic ? (TValue)data.Clone() : new TValue();
                changed = true;

            }
            else if (data.IsFrozen)
            {
                // A frozen value may be shared through a cache, so it is cloned before the action
                // changes it.
                data = (TValue)data.Clone();
                changed = true;
            }
            // When none of the branches applies, the action changes the provider's own unfrozen
            // field in place, and nothing is enqueued.
            action(data, parameter);
            if (changed)
            {
                provider.Field = data;

                // The provider is enqueued only when Field was replaced, so a queue sees each
                // replacement rather than every in-place change.
                provider.Queue?.Enqueue(provider);
            }

        }

        /// <summary>
        /// Changes data of the provider.
        /// </summary>
        /// <typeparam name="TValue">The type of the data.</typeparam>
        /// <param name="provider">The provider that provides the data.</param>
        /// <param name="data">The data that will be set to a provider.</param>
        public static void SetData<TValue>(this IDataProvider<TValue> provider, TValue data) where TValue : class, IFreezable
        {
            provider.SetData(data, true);
        }
        /// <summary>
        /// Changes data of the provider.
        /// </summary>
        public static void SetField<TValue>(this IDataProvider<TValue> provider, TValue data) where TValue : class, IFreezable
        {
            provider.SetData(data, false);
        }
        private static void SetData<TValue>(this IDataProvider<TValue> provider, TValue data, bool clone) where TValue : class, IFreezable
        {
            // Null, frozen or already-assigned data counts as no change; Field is still assigned,
            // but nothing is cloned or enqueued.
            bool changed = (data != null && !data.IsFrozen && (data != provider.Field));
            if (changed && clone)
            {
                // Cloning detaches the stored value from the caller's mutable instance, so later
                // changes by the caller do not reach the provider.
                data = (TValue)data.Clone();
            }
            provider.Field = data;
            if (changed)
            {

                provider.Queue?.Enqueue(provider);
            }
        }

        public static TValue Cache<TValue>(IDictionary<TValue, TValue> dictionary, object context, TValue data) where TValue : IFreezable
        {
            // Frozen and null data are returned as they are, so only mutable data is looked up or
            // added.
            if (data != null && !data.IsFrozen)
            {
                TValue cachedData;
                if (dictionary.TryGetValue(data, out cachedData))
                {
                    // An equal value already in the dictionary wins; the caller's mutable instance
                    // is dropped and stays unfrozen.
                    return cachedData;
                }
                else
                {
                    // The data is frozen before it is used as a key, so its hash code cannot
                    // change while it sits in the dictionary.
                    data.Freeze(context);
                    dictionary.Add(data, data);
                    return data;
                }
            }
            else
            {
                return data;
            }
        }


        public static void FreezeMutableField<TValue>(ref TValue field, object context) where TValue : IFreezable
        {
            if (field != null && !field.IsFrozen)
            {
                // When the context is a cache, the field is swapped for the cached equal instance,
                // which the cache returns frozen, instead of being frozen in place.
                var cache = context as ICache<TValue>;
                if (cache == null)
                {
                    field.Freeze(context);
                }
                else
                {
                    field = cache.Cache(field);
                }
            }
        }

        public static void CloneMutableField<TValue>(ref TValue field) where TValue : IFreezable
        {
            if (field != null && !field.IsFrozen)
            {
                // Only mutable fields are cloned; frozen ones stay shared between the original and
                // the clone.
                field = (TValue)field.Clone();
            }
        }
    }
}
