/*
 * Connects the PDF value kinds (the PdfValueTypes flags, the PdfBasicObjectType kinds and .NET
 * object types) to readable names, and reads typed values from dictionaries and arrays.
 * orderedValueTypes and orderedValueTypeNames are parallel tables indexed by the numeric value of
 * PdfBasicObjectType, so one index gives both a kind's flag and its name. GetValue returns null
 * for an optional value that is absent, throws when a required one is missing because the
 * container is null, and in its generic form also throws when a present value has the wrong type.
 * ConvertFrom uses conversionMappings to turn a value into one of the allowed kinds; only name and
 * string convert into each other.
 */
using System;
using System.Collections.Generic;
using System.Linq;

namespace RalsaLin.Pdf.Objects
{
    internal static class PdfValueExtensions
    {
        /// <summary>
        /// Eight flags, Null to Stream, in the order the code casts loop indexes to
        /// PdfBasicObjectType, so position i holds the flag for kind i.
        /// </summary>
        private static readonly PdfValueTypes[] orderedValueTypes = new []
        {
            PdfValueTypes.Null, PdfValueTypes.Boolean, PdfValueTypes.Number, PdfValueTypes.Name, PdfValueTypes.String,
            PdfValueTypes.Array, PdfValueTypes.Dictionary, PdfValueTypes.Stream
        };

        /// <summary>
        /// Nine names: the first eight match the flags above, and the last, "indirect", is reached
        /// only through the PdfBasicObjectType overload of ToPdfString.
        /// </summary>
        private static readonly string[] orderedValueTypeNames = new []
        {
            "null", "boolean", "number", "name", "string", "array", "dictionary", "stream", "indirect"
        };

        /// <summary>
        /// Keyed by exact runtime type; the null entry uses the type of the PdfBasicObject.Null
        /// instance, and PdfInteger gets "integer", a name absent from the kind tables.
        /// </summary>
        private static readonly IDictionary<Type, string> typeNames = new Dictionary<Type, string>
        {
            { PdfBasicObject.Null.GetType(), "null" },
            { typeof(PdfBoolean), "boolean" },
            { typeof(PdfNumber), "number" },
            { typeof(PdfInteger), "integer" },
            { typeof(PdfName), "name" },
            { typeof(PdfString), "string" },
            { typeof(PdfArray), "array" },
            { typeof(PdfDictionary), "dictionary" },
            { typeof(PdfStream), "stream" },
            { typeof(PdfIndirectObject), "indirect" },
        };

        /// <summary>
        /// The outer key is the kind of the source value and the inner key is the target kind; an
        /// empty inner dictionary means that kind converts to nothing.
        /// </summary>
        private static Dictionary<PdfBasicObjectType, Dictionary<PdfBasicObjectType, Func<PdfBasicObject, PdfBasicObject>>> conversionMappings = new Dictionary
            <PdfBasicObjectType, Dictionary<PdfBasicObjectType, Func<PdfBasicObject, PdfBasicObject>>>
        {
            [PdfBasicObjectType.Null] = new Dictionary<PdfBasicObjectType, Func<PdfBasicObject, PdfBasicObject>>(),

            [PdfBasicObjectType.Boolean] = new Dictionary
                <PdfBasicObjectType, Func<PdfBasicObject, PdfBasicObject>>(),

            [PdfBasicObjectType.Number] = new Dictionary
                <PdfBasicObjectType, Func<PdfBasicObject, PdfBasicObject>>(),

            [PdfBasicObjectType.Name] = new Dictionary<PdfBasicObjectType, Func<PdfBasicObject, PdfBasicObject>>
            {
                [PdfBasicObjectType.String] = obj => PdfString.Create(((PdfName) obj).ToString()),
            },

            [PdfBasicObjectType.String] = new Dictionary<PdfBasicObjectType, Func<PdfBasicObject, PdfBasicObject>>
            {
                [PdfBasicObjectType.Name] = obj => PdfName.Create(((PdfString) obj).Value),
            },

            [PdfBasicObjectType.Array] = new Dictionary<PdfBasicObjectType, Func<PdfBasicObject, PdfBasicObject>>(),

            [PdfBasicObjectType.Dictionary] = new Dictionary
                <PdfBasicObjectType, Func<PdfBasicObject, PdfBasicObject>>(),

            [PdfBasicObjectType.Stream] = new Dictionary<PdfBasicObjectType, Func<PdfBasicObject, PdfBasicObject>>(),
            [PdfBasicObjectType.IndirectObject] = new Dictionary<PdfBasicObjectType, Func<PdfBasicObject, PdfBasicObject>>(),
        };

        /// <summary>
        /// Walks up the base-type chain until a listed type matches, so a type derived from
        /// PdfArray with no entry of its own gets "array", and a type unrelated to all entries gets
        /// null.
        /// </summary>
        public static string ToPdfString(this Type type)
        {
            do
            {
                string value;

                if (typeNames.TryGetValue(type, out value))
                {
                    return value;
                }

                type = type.BaseType;
            }
            while (type != null);

            return null;
        }

        public static string ToPdfString(this PdfBasicObjectType objectType)
        {
            return orderedValueTypeNames[(int) objectType];
        }

        private static IEnumerable<string> GetTypeNames(this PdfValueTypes valueTypes)
        {
            for (var i = 0; i < orderedValueTypes.Length; i++)
            {
                if ((valueTypes & orderedValueTypes[i]) == 0)
                    continue;

                yield return orderedValueTypeNames[i];
            }
        }

        /// <summary>
        /// Joins names for error messages: Name|String|Array gives "name, string" plus " or array",
        /// so "name, string or array"; two flags give "name or string"; no flags give an empty
        /// string.
        /// </summary>
        public static string ToPdfString(this PdfValueTypes valueTypes)
        {
            var format = valueTypes.GetTypeNames().ToArray();

            switch (format.Length)
            {
                case 0: return string.Empty;
                case 1: return format[0];
                default:
                    return string.Join(", ", format, 0, format.Length - 1) + " or " + format[format.Length - 1];
            }
        }

        public static PdfBasicObject GetValue(this PdfDictionary dictionary, PdfDictionaryEntryInfo entryInfo)
        {
            if (dictionary == null)
            {
                // With no dictionary, only an entry marked Required is an error, and any other
                // entry reads as absent.
                if (HasOption(entryInfo.Options, PdfValueOptions.Required))
                    throw new InvalidPdfDictionaryEntryException("Dictionary is null.", entryInfo, dictionary, null);

                return null;
            }
            return dictionary[entryInfo];
        }

        public static T GetValue<T>(this PdfDictionary dictionary, PdfDictionaryEntryInfo entryInfo) where T : PdfBasicObject
        {
            var value = dictionary.GetValue(entryInfo);
            var typedValue = value as T;

            if (typedValue != null)
                return typedValue;

            // An absent value and a PDF null both read as null rather than as a wrong type, so
            // only a present value of another type throws.
            if (value == null || value.IsNull)
                return null;

            throw new InvalidPdfDictionaryEntryException(Messages.PdfDictionaryEntryValueIsNotOfType(ToPdfString(typeof(T))), entryInfo, dictionary, dictionary.GetValue(entryInfo));
        }

        public static PdfBasicObject GetValue(this PdfArray array, int index, PdfArrayItemInfo itemInfo)
        {
            if (array == null)
            {
                // With no array, only an item marked Required is an error, and any other item
                // reads as absent.
                if (HasOption(itemInfo.Options, PdfValueOptions.Required))
                    throw new InvalidPdfArrayItemException("Array is null.", itemInfo, array, index, null);

                return null;
            }
            return array[index, itemInfo];
        }

        public static T GetValue<T>(this PdfArray array, int index, PdfArrayItemInfo itemInfo) where T : PdfBasicObject
        {
            var value = array.GetValue(index, itemInfo);
            var typedValue = value as T;

            if (typedValue != null)
                return typedValue;

            // As with dictionaries, a missing item or a PDF null gives null instead of an
            // exception.
            if (value == null || value.IsNull)
                return null;

            throw new InvalidPdfArrayItemException(Messages.PdfArrayItemIsNotOfType(ToPdfString(typeof(T))), itemInfo, array, index, array.GetValue(index, itemInfo));
        }

        public static bool IsNull(this PdfBasicObject obj)
        {
            // C# null, a PDF null and an indirect object whose value is a PDF null all count as
            // null; only one level of indirection is followed.
            return obj == null || obj.IsNull || (obj.IsIndirect && ((PdfIndirectObject) obj).Value.IsNull);
        }

        public static bool HasType(this PdfValueTypes valueTypes, PdfBasicObjectType objectType)
        {
            return (valueTypes & orderedValueTypes[(int) objectType]) != 0;
        }

        public static bool HasOption(this PdfValueOptions valueOptions, PdfValueOptions option)
        {
            return (valueOptions & option) != 0;
        }

        public static IEnumerable<PdfBasicObjectType> GetObjectTypes(this PdfValueTypes valueTypes)
        {
            for (var i = 0; i < orderedValueTypes.Length; i++)
            {
                // Kinds come out in table order, Null first and Stream last, which is the order
                // ConvertFrom tries its targets.
                var objectType = (PdfBasicObjectType) i;

                if ((valueTypes & orderedValueTypes[i]) == 0)
                    continue;

                yield return objectType;
            }
        }

        public static bool TryConvertFrom(this PdfValueTypes valueTypes, PdfBasicObject pdfBasicObject, out PdfBasicObject result)
        {
            // Success means a converter ran and produced a non-null object.
            result = valueTypes.ConvertFrom(pdfBasicObject);
            return result != null;
        }

        /// <summary>
        /// Takes the first allowed kind, in table order, that has a converter from the source kind:
        /// a PdfName with String|Number allowed skips Number, which has no entry, and becomes a
        /// PdfString of the name's ToString. A value already of an allowed kind has no converter to
        /// its own kind here, so it yields null.
        /// </summary>
        public static PdfBasicObject ConvertFrom(this PdfValueTypes valueTypes, PdfBasicObject pdfBasicObject)
        {
            Dictionary<PdfBasicObjectType, Func<PdfBasicObject, PdfBasicObject>> targetConversionMapping;

            if (!conversionMappings.TryGetValue(pdfBasicObject.ObjectType, out targetConversionMapping))
                return null;

            foreach (var objectType in valueTypes.GetObjectTypes())
            {
                Func<PdfBasicObject, PdfBasicObject> converter;

                if (targetConversionMapping.TryGetValue(objectType, out converter))
                    return converter(pdfBasicObject);
            }

            return null;
        }
    }
}
