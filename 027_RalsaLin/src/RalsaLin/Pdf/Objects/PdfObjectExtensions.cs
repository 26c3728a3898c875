/*
 * Connects PdfObject and PdfCollection wrappers to the basic dictionaries and arrays behind them.
 * Missing ones are created on demand through the wrapper's dictionary or array provider, and each
 * fetched or new dictionary is claimed for a single wrapper through AttachedObject. Another group
 * reads and writes the Type and Subtype name entries, optionally falling back to an S entry for
 * the subtype, by comparing the stored name with the names of one or several expected
 * PdfObjectType values. The wrapper-level overloads always pass throwException true and unwrap the
 * nullable result. The setters reject values outside the expected set and write only when the
 * stored entry does not already match. The last methods map an object or collection into another
 * document through its clone context.
 */
using System;
using System.Collections.Generic;
using System.Diagnostics;
using System.Linq;

namespace RalsaLin.Pdf.Objects
{
    /// <exclude />
    /// <summary>
    /// Provides extended functionality for <see cref="PdfBasicObject"/>s and <see cref="PdfObject"/>s.
    /// </summary>
    /// <remarks>
    /// <para>
    /// <b>PdfObjectExtensions</b> class provides helper methods for <see cref="PdfBasicObject"/>s
    /// and <see cref="PdfObject"/>s, for example: the methods for reading and writing the type and
    /// subtype entries of the underlying dictionaries.
    /// </para>
    /// </remarks>
    internal static class PdfObjectExtensions
    {
        #region Protected PdfObject methods

        /// <summary>
        /// Gets an underlying basic PDF dictionary.
        /// </summary>
        /// <param name="obj">The instance of a <see cref="PdfObject"/>.</param>
        /// <returns>An underlying basic PDF dictionary.</returns>
        public static PdfDictionary GetDictionary(this PdfObject obj)
        {
            // Null is rejected here, so every caller that goes through GetDictionary, including
            // GetOrAddDictionary, fails fast on a missing wrapper.
            if (obj == null) throw new ArgumentNullException(nameof(obj));
            return obj.Dictionary;
        }

        /// <summary>
        /// Gets an underlying basic PDF dictionary, creating an editable one through the dictionary
        /// provider if there is none.
        /// </summary>
        /// <param name="obj">The instance of a <see cref="PdfObject"/>.</param>
        /// <returns>An underlying basic PDF dictionary.</returns>
        public static PdfDictionary GetOrAddDictionary(this PdfObject obj)
        {
            // Returns null when the wrapper has neither a dictionary nor a provider. With a
            // provider, a new editable dictionary is created, attached to obj, and obj is
            // initialized.
            var dictionary = obj.GetDictionary();
            if (dictionary == null && obj.DictionaryProvider != null)
            {
                dictionary = obj.GetProviderEditableDictionary();
            }

            return dictionary;
        }

        /// <summary>
        /// Gets an underlying basic PDF array, or null if the instance is not provided by an array.
        /// </summary>
        /// <param name="obj">The instance of a <see cref="PdfObject"/>.</param>
        /// <returns>An underlying basic PDF array.</returns>
        public static PdfArray GetArray(this PdfObject obj)
        {
            if (obj == null) throw new ArgumentNullException(nameof(obj));
            // The as cast yields null instead of throwing whenever the source is not a PdfArray,
            // including when there is no source.
            return obj.Source as PdfArray;
        }

        /// <summary>
        /// Gets an underlying basic PDF array.
        /// </summary>
        /// <param name="collection">The instance of a <see cref="PdfCollection"/>.</param>
        /// <returns>An underlying basic PDF array.</returns>
        public static PdfArray GetArray(this PdfCollection collection)
        {
            if (collection == null) throw new ArgumentNullException(nameof(collection));
            return collection.Items;
        }

        /// <summary>
        /// Gets an underlying basic PDF array, creating an editable one through the array provider
        /// if there is none.
        /// </summary>
        /// <param name="collection">The instance of a <see cref="PdfCollection"/>.</param>
        /// <returns>An underlying basic PDF array.</returns>
        public static PdfArray GetOrAddArray(this PdfCollection collection)
        {
            // Unlike the dictionary path, a newly created array is neither attached to the
            // collection nor followed by an initialization step.
            var array = collection.GetArray();
            if (array == null && collection.ArrayProvider != null)
            {
                array = collection.GetProviderEditableArray();
            }

            return array;
        }

        /// <summary>
        /// Descriptions of the Type, Subtype and S name entries marked Required and valid from PDF
        /// 1.0. They are chosen only when a caller both requires the entry and asks for exceptions;
        /// otherwise the PdfDictionary descriptions are used.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private static readonly PdfDictionaryEntryInfo RequiredTypeEntryInfo = new PdfDictionaryEntryInfo(
            "Type", PdfValueTypes.Name, 0, PdfVersion.PDF_1_0,
            PdfValueOptions.Required);

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private static readonly PdfDictionaryEntryInfo RequiredSubtypeEntryInfo = new PdfDictionaryEntryInfo(
            "Subtype", PdfValueTypes.Name, 0, PdfVersion.PDF_1_0,
            PdfValueOptions.Required);

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private static readonly PdfDictionaryEntryInfo RequiredSEntryInfo = new PdfDictionaryEntryInfo(
            "S", PdfValueTypes.Name, 0, PdfVersion.PDF_1_0,
            PdfValueOptions.Required);

        /// <summary>
        /// The nullable result is unwrapped with Value, so if the dictionary check yields null this
        /// throws InvalidOperationException rather than returning a value.
        /// </summary>
        internal static PdfObjectType GetTypeValue(this PdfObject obj, bool required, PdfObjectType expectedType)
        {
            return GetTypeValue(obj.Dictionary, required, throwException: true, expectedType: expectedType).Value;
        }

        internal static PdfObjectType GetTypeValue(this PdfObject obj, bool required, params PdfObjectType[] expectedTypes)
        {
            return GetTypeValue(obj.Dictionary, required, throwException: true, expectedTypes: expectedTypes).Value;
        }

        /// <summary>
        /// Same unwrapping as GetTypeValue; the rules for the S fallback are in the
        /// dictionary-level overloads below.
        /// </summary>
        internal static PdfObjectType GetSubtypeValue(this PdfObject obj, bool required, bool useSEntryFallback, PdfObjectType expectedSubtype)
        {
            return GetSubtypeValue(obj.Dictionary, required, useSEntryFallback,
                throwException: true, expectedSubtype: expectedSubtype).Value;
        }

        internal static PdfObjectType GetSubtypeValue(this PdfObject obj, bool required, bool useSEntryFallback, params PdfObjectType[] expectedSubtypes)
        {
            return GetSubtypeValue(obj.Dictionary, required, useSEntryFallback,
                throwException: true, expectedSubtypes: expectedSubtypes).Value;
        }

        /// <summary>
        /// Uses obj.Dictionary as it stands; unlike GetOrAddDictionary, no dictionary is created
        /// through the provider here.
        /// </summary>
        internal static void SetTypeValue(this PdfObject obj, PdfObjectType value, bool required, PdfObjectType expectedType)
        {
            SetTypeValue(obj.Dictionary, value, required, expectedType);
        }

        internal static void SetTypeValue(this PdfObject obj, PdfObjectType value, bool required, params PdfObjectType[] expectedTypes)
        {
            SetTypeValue(obj.Dictionary, value, required, expectedTypes);
        }

        internal static void SetSubtypeValue(this PdfObject obj, PdfObjectType value, bool required, bool useSEntryFallback, PdfObjectType expectedSubtype)
        {
            SetSubtypeValue(obj.Dictionary, value, required, useSEntryFallback, expectedSubtype);
        }

        internal static void SetSubtypeValue(this PdfObject obj, PdfObjectType value, bool required, bool useSEntryFallback, params PdfObjectType[] expectedSubtypes)
        {
            SetSubtypeValue(obj.Dictionary, value, required, useSEntryFallback, expectedSubtypes);
        }

        #endregion

        #region Protected dictionary-based methods

        internal static PdfObjectType? GetTypeValue(this PdfDictionary dictionary, bool required, bool throwException, PdfObjectType expectedType)
        {
            // VerifyName gives a three-state answer: true maps to expectedType, false to None, and
            // null passes through as null. The Required description is used only when required and
            // throwException are both true.
            switch (dictionary.VerifyName(required && throwException ? RequiredTypeEntryInfo : PdfDictionary.TypeEntryInfo, PdfEnum.GetName(expectedType), throwException))
            {
                case false:
                    return PdfObjectType.None;

                case true:
                    return expectedType;

                default:
                    return null;
            }
        }

        internal static PdfObjectType? GetTypeValue(this PdfDictionary dictionary, bool required, bool throwException, params PdfObjectType[] expectedTypes)
        {
            // The expected types are turned into names in array order, so the index VerifyName
            // returns points back into expectedTypes: an index of 1 yields expectedTypes[1], -1
            // yields None and null yields null.
            var index = dictionary.VerifyName(required && throwException ? RequiredTypeEntryInfo : PdfDictionary.TypeEntryInfo,
                expectedTypes.Select(t => PdfEnum.GetName(t)), throwException);
            switch (index)
            {
                case -1:
                    return PdfObjectType.None;

                case null:
                    return null;

                default:
                    return expectedTypes[index.Value];
            }
        }

        internal static PdfObjectType? GetSubtypeValue(this PdfDictionary dictionary, bool required, bool useSEntryFallback, bool throwException, PdfObjectType expectedSubtype)
        {
            var expectedSubtypeName = PdfEnum.GetName(expectedSubtype);
            bool? isMatch;
            // With the fallback on, Subtype is checked first with the non-required description,
            // and the S entry is consulted only after a false result.
            if (useSEntryFallback)
            {
                isMatch = dictionary.VerifyName(PdfDictionary.SubtypeEntryInfo, expectedSubtypeName, throwException);
                switch (isMatch)
                {
                    case true:
                        return expectedSubtype;

                    case false:
                        // When the subtype is required and exceptions are wanted, S is verified
                        // with the Required description; the result of that call is not used and
                        // expectedSubtype is returned after it.
                        if (required && throwException)
                        {
                            dictionary.VerifyName(RequiredSEntryInfo, expectedSubtypeName, throwException);
                            return expectedSubtype;
                        }

                        switch (dictionary.VerifyName(PdfDictionary.SEntryInfo, expectedSubtypeName, throwException))
                        {
                            case true:
                                return expectedSubtype;

                            case false:
                                return PdfObjectType.None;

                            default:
                                return null;
                        }

                    // A null result from the Subtype check returns null at once, without looking
                    // at S.
                    default:
                        return null;
                }
            }

            // Without the fallback only Subtype is read, with the same true/false/null mapping as
            // GetTypeValue.
            isMatch = dictionary.VerifyName(required && throwException ? RequiredSubtypeEntryInfo : PdfDictionary.SubtypeEntryInfo, expectedSubtypeName, throwException);
            switch (isMatch)
            {
                case true:
                    return expectedSubtype;

                case false:
                    return PdfObjectType.None;

                default:
                    return null;
            }
        }

        internal static PdfObjectType? GetSubtypeValue(this PdfDictionary dictionary, bool required, bool useSEntryFallback, bool throwException, params PdfObjectType[] expectedSubtypes)
        {
            int? index;
            int? indexS;
            if (useSEntryFallback)
            {
                index = dictionary.VerifyName(PdfDictionary.SubtypeEntryInfo, expectedSubtypes.Select(t => PdfEnum.GetName(t)), throwException);
                indexS = index;
                // This is a lifted comparison: a null index compares false with 0, so unlike the
                // single-subtype overload both -1 and null go on to the S entry.
                if (indexS >= 0)
                {
                    return expectedSubtypes[index.Value];
                }

                if (required && throwException)
                {
                    // Required-and-throwing reads verify S with the Required description and index
                    // expectedSubtypes directly with the result.
                    var subtypeIndex = dictionary.VerifyName(RequiredSEntryInfo, expectedSubtypes.Select(t => PdfEnum.GetName(t)), throwException);
                    return expectedSubtypes[subtypeIndex.Value];
                }

                // Both locals receive the S result; -1 maps to None, null to null, and any other
                // index to the matching expected subtype.
                indexS = index = dictionary.VerifyName(PdfDictionary.SEntryInfo, expectedSubtypes.Select(t => PdfEnum.GetName(t)), throwException);
                switch (indexS)
                {
                    case -1:
                        return PdfObjectType.None;

                    case null:
                        return null;

                    default:
                        return expectedSubtypes[index.Value];
                }
            }

            index = dictionary.VerifyName(required && throwException ? RequiredSubtypeEntryInfo : PdfDictionary.SubtypeEntryInfo, expectedSubtypes.Select(t => PdfEnum.GetName(t)), throwException);
            switch (index)
            {
                case -1:
                    return PdfObjectType.None;

                case null:
                    return null;

                default:
                    return expectedSubtypes[index.Value];
            }
        }

        internal static void SetTypeValue(this PdfDictionary dictionary, PdfObjectType value, bool required, PdfObjectType expectedType)
        {
            // Only the expected value can be written; any other value, including None unless None
            // is the expected type, throws with the entry description attached.
            if (value != expectedType)
                throw new InvalidPdfDictionaryEntryException("PDF dictionary entry is not according to the specification.", required ? RequiredTypeEntryInfo : PdfDictionary.TypeEntryInfo, dictionary, PdfEnum.GetName(value));

            // The current entry is read without throwing and with the non-required description.
            // The write happens only when the entry does not already hold the expected name, so a
            // matching entry is left untouched; None is written as null.
            if (value != GetTypeValue(dictionary, required: false, throwException: false, expectedType: expectedType))
                dictionary[required ? RequiredTypeEntryInfo : PdfDictionary.TypeEntryInfo] = (value != PdfObjectType.None) ? PdfEnum.GetName(value) : null;
        }

        internal static void SetTypeValue(this PdfDictionary dictionary, PdfObjectType value, bool required, params PdfObjectType[] expectedTypes)
        {
            // Membership in expectedTypes replaces the single-value equality check; a value not in
            // the array throws.
            if (Array.IndexOf(expectedTypes, value) < 0)
                throw new InvalidPdfDictionaryEntryException("PDF dictionary entry is not according to the specification.", required ? RequiredTypeEntryInfo : PdfDictionary.TypeEntryInfo, dictionary, PdfEnum.GetName(value));

            // The read returns the stored member of expectedTypes when the name matches one, so a
            // write happens whenever the stored name differs from value, including when it names
            // another expected type.
            if (value != GetTypeValue(dictionary, required: false, throwException: false, expectedTypes: expectedTypes))
                dictionary[required ? RequiredTypeEntryInfo : PdfDictionary.TypeEntryInfo] = (value != PdfObjectType.None) ? PdfEnum.GetName(value) : null;
        }

        internal static void SetSubtypeValue(this PdfDictionary dictionary, PdfObjectType value, bool required, bool useSEntryFallback, PdfObjectType expectedSubtype)
        {
            // Same rule as the single-type setter: only expectedSubtype may be written.
            if (value != expectedSubtype)
                throw new InvalidPdfDictionaryEntryException("PDF dictionary entry is not according to the specification.", required ? RequiredSubtypeEntryInfo : PdfDictionary.SubtypeEntryInfo, dictionary, PdfEnum.GetName(value));

            // Compares against a non-throwing read that uses the same fallback setting, then
            // leaves the choice of entry to the private overload below.
            if (value != GetSubtypeValue(dictionary, required: false, useSEntryFallback: useSEntryFallback, throwException: false, expectedSubtype: expectedSubtype))
                dictionary.SetSubtypeValue(value, required, useSEntryFallback);
        }

        internal static void SetSubtypeValue(this PdfDictionary dictionary, PdfObjectType value, bool required, bool useSEntryFallback, params PdfObjectType[] expectedSubtypes)
        {
            if (Array.IndexOf(expectedSubtypes, value) < 0)
                throw new InvalidPdfDictionaryEntryException("PDF dictionary entry is not according to the specification.", required ? RequiredSubtypeEntryInfo : PdfDictionary.SubtypeEntryInfo, dictionary, PdfEnum.GetName(value));

            if (value != GetSubtypeValue(dictionary, required: false, useSEntryFallback: useSEntryFallback, throwException: false, expectedSubtypes: expectedSubtypes))
                dictionary.SetSubtypeValue(value, required, useSEntryFallback);
        }

        private static void SetSubtypeValue(this PdfDictionary dictionary, PdfObjectType value, bool required, bool useSEntryFallback)
        {
            // With the fallback, the entry already in use wins. If Subtype exists it is
            // overwritten, and when the value is None, S is set to null too so both are cleared
            // together. Otherwise the value goes to S; a dictionary holding only S keeps using S
            // and gets no Subtype entry.
            if (useSEntryFallback)
            {
                if (dictionary.ContainsKey(PdfDictionary.SubtypeEntryInfo.Key))
                {
                    dictionary[required ? RequiredSubtypeEntryInfo : PdfDictionary.SubtypeEntryInfo] = (value != PdfObjectType.None) ? PdfEnum.GetName(value) : null;
                    if (value == PdfObjectType.None)
                    {
                        dictionary[PdfDictionary.SEntryInfo] = null;
                    }
                }
                else
                {
                    dictionary[required ? RequiredSEntryInfo : PdfDictionary.SEntryInfo] = (value != PdfObjectType.None) ? PdfEnum.GetName(value) : null;
                }
            }
            else
            {
                dictionary[required ? RequiredSubtypeEntryInfo : PdfDictionary.SubtypeEntryInfo] = (value != PdfObjectType.None) ? PdfEnum.GetName(value) : null;
            }
        }

        #endregion

        #region Provider-based methods

        internal static void AttachProviderDictionary(this PdfObject obj, PdfDictionary dictionary)
        {
            // Null dictionaries are ignored. A free dictionary is claimed by obj, attaching again
            // to the same obj does nothing, and a dictionary owned by another wrapper throws,
            // which keeps one wrapper per basic dictionary.
            if (dictionary != null)
            {
                if (dictionary.AttachedObject == null)
                {
                    dictionary.AttachedObject = obj;
                }
                else if (!ReferenceEquals(dictionary.AttachedObject, obj))
                {
                    throw new InvalidOperationException("Underlying basic PDF object is already used in some other context, so it cannot be used in the current context.");
                }
            }
        }

        internal static PdfDictionary GetProviderDictionary(this PdfObject obj)
        {
            // Every fetch repeats the ownership check, so reading the provider's dictionary
            // through a different wrapper throws.
            var dictionary = obj.DictionaryProvider.Dictionary;
            obj.AttachProviderDictionary(dictionary);
            return dictionary;
        }

        internal static void SetProviderDictionaryEntry(this PdfObject obj, PdfDictionaryEntryInfo entryInfo, PdfBasicObject value)
        {
            // A null value with no dictionary present does nothing, so clearing an entry never
            // creates a dictionary. A non-null value skips the check, and the editable path
            // creates a dictionary if needed.
            if (value != null || obj.GetProviderDictionary() != null)
            {
                obj.GetProviderEditableDictionary()[entryInfo] = value;
            }
        }

        internal static PdfDictionary GetProviderEditableDictionary(this PdfObject obj)
        {
            var dictionary = obj.GetProviderDictionary();
            if (dictionary == null)
            {
                // The provider's flag decides whether the new dictionary comes from a fresh stream
                // or stands alone. It is stored back in the provider before being attached, so
                // later GetProviderDictionary calls find it.
                dictionary = obj.DictionaryProvider.Dictionary = obj.DictionaryProvider.CreateStreamDictionary ? PdfStream.Create().Dictionary : PdfDictionary.Create();
                dictionary.AttachedObject = obj;
                // Initialize runs only for a newly created dictionary, after it is stored and
                // attached; an existing dictionary is returned without it.
                obj.Initialize();
            }

            return dictionary;
        }

        internal static void RemoveProviderDictionary(this PdfObject obj)
        {
            // Only the provider's reference is cleared; the dictionary's AttachedObject is left as
            // it was.
            if (obj.DictionaryProvider.Dictionary != null)
            {
                obj.DictionaryProvider.Dictionary = null;
            }
        }

        internal static PdfArray GetProviderArray(this PdfCollection collection)
        {
            return collection.ArrayProvider.Array;
        }

        internal static PdfArray GetProviderEditableArray(this PdfCollection collection)
        {
            var array = collection.GetProviderArray();
            if (array == null)
            {
                // Creates an empty array and stores it in the provider; unlike dictionaries, no
                // ownership is recorded.
                array = collection.ArrayProvider.Array = PdfArray.Create();
            }

            return array;
        }

        #endregion

        #region PdfBasicCollection extension methods

        /// <summary>
        /// Gets the counterpart of the current basic collection in the given document, if already
        /// exists, otherwise clones it into that document.
        /// </summary>
        /// <param name="source">The underlying basic PDF collection.</param>
        /// <param name="destinationDocument">The destination document.</param>
        /// <returns>A corresponding basic PDF collection in the destination document.</returns>
        internal static PdfBasicCollection GetOrClone(this PdfBasicCollection source, PdfDocument destinationDocument)
        {
            // Null maps to null; otherwise the destination document's clone context produces the
            // counterpart.
            if (source == null) return null;
            return destinationDocument.cloneContext.GetOrClone(source);
        }

        #endregion

        #region General extension methods

        /// <summary>
        /// Gets an instance of a <see cref="PdfBasicObject"/> wrapper for the current basic object
        /// in the given document, if already exists, otherwise creates a new one.
        /// </summary>
        /// <param name="source">The underlying basic PDF object.</param>
        /// <param name="destinationDocument">The destination document.</param>
        /// <returns>A corresponding instance of a <see cref="PdfBasicObject"/> wrapper.</returns>
        internal static TPdfObject GetOrClone<TPdfObject>(this TPdfObject source, PdfDocument destinationDocument) where TPdfObject : PdfObject
        {
            if (source == null) return null;
            // The basic source object is mapped into the destination first, and then a wrapper of
            // type TPdfObject is fetched or created on the mapped object.
            return destinationDocument.cloneContext.GetOrClone(source.Source).GetOrCreateAttachedObject<TPdfObject>();
        }

        #endregion
    }
}
