/*
 * Maps enum members to PDF names or integers, and back, using the PdfEnumName and PdfEnumInteger
 * attributes on the enum fields. Each mapping is built once per enum type, by a private nested
 * singleton that fills a pair of dictionaries on first use. Conversions to PDF throw for members
 * that have no mapping. Conversions back return null for null or unknown input.
 */
using RalsaLin.Pdf.Objects;
using System;
using System.Collections.Generic;
using System.Linq;

namespace RalsaLin.Pdf
{
    internal static class PdfEnum
    {
        /// <summary>
        /// Members marked Skip, and values that are not defined members, are absent from the map
        /// and raise NotSupportedException.
        /// </summary>
        public static PdfName GetName<TEnum>(TEnum enumValue) where TEnum : struct, Enum
        {
            if (PdfEnumName<TEnum>.Instance.enumMap.TryGetValue(enumValue, out var name))
            {
                return name;
            }

            throw new NotSupportedException(Messages.PdfEnumNotSupported(enumValue, typeof(TEnum).Name));
        }

        public static PdfInteger GetInteger<TEnum>(TEnum enumValue) where TEnum : struct, Enum
        {
            if (PdfEnumInteger<TEnum>.Instance.enumMap.TryGetValue(enumValue, out var integer))
            {
                return integer;
            }

            throw new NotSupportedException(Messages.PdfEnumNotSupported(enumValue, typeof(TEnum).Name));
        }

        /// <summary>
        /// A null name and an unmapped name both give null, so callers can treat "absent" and
        /// "unrecognised" the same way.
        /// </summary>
        public static TEnum? GetEnum<TEnum>(PdfName name) where TEnum : struct, Enum
        {
            if (name is null || !PdfEnumName<TEnum>.Instance.nameMap.TryGetValue(name, out var enumValue))
            {
                return null;
            }

            return enumValue;
        }

        public static TEnum? GetEnum<TEnum>(string name) where TEnum : struct, Enum
            => name is null ? null : GetEnum<TEnum>(PdfName.Create(name));

        public static TEnum? GetEnum<TEnum>(PdfInteger integer) where TEnum : struct, Enum
        {
            if (integer is null || !PdfEnumInteger<TEnum>.Instance.integerMap.TryGetValue(integer, out var enumValue))
            {
                return null;
            }

            return enumValue;
        }

        /// <summary>
        /// Holds both directions of the name mapping for one enum type. It is built once by the
        /// static Instance initializer, the first time the type is used.
        /// </summary>
        private sealed class PdfEnumName<TEnum> where TEnum : struct, Enum
        {
            public readonly IDictionary<TEnum, PdfName> enumMap = new Dictionary<TEnum, PdfName>();

            public readonly IDictionary<PdfName, TEnum> nameMap = new Dictionary<PdfName, TEnum>();

            private PdfEnumName()
            {
                foreach (var keyValuePair in EnumHelper.GetCustomAttribute<TEnum, PdfEnumNameAttribute>())
                {
                    var attribute = keyValuePair.Value;

                    // A member without the attribute uses its declared identifier as the PDF name.
                    // A member whose attribute has a null name is left out entirely.
                    if (attribute is null || !attribute.Skip)
                    {
                        var enumValue = keyValuePair.Key;
                        var name = PdfName.Intern(attribute is null ? Enum.GetName(typeof(TEnum), enumValue) : attribute.Name);

                        // Dictionary.Add throws on duplicates. Two members that share a value or a
                        // name make the type initializer fail, so every later call for that enum
                        // also fails.
                        this.enumMap.Add(enumValue, name);
                        this.nameMap.Add(name, enumValue);
                    }
                }
            }

            public static readonly PdfEnumName<TEnum> Instance = new PdfEnumName<TEnum>();
        }

        /// <summary>
        /// The integer counterpart of PdfEnumName, built once per enum type in the same way.
        /// </summary>
        private sealed class PdfEnumInteger<TEnum> where TEnum : struct, Enum
        {
            public readonly IDictionary<TEnum, PdfInteger> enumMap = new Dictionary<TEnum, PdfInteger>();

            public readonly IDictionary<PdfInteger, TEnum> integerMap = new Dictionary<PdfInteger, TEnum>();

            private PdfEnumInteger()
            {
                foreach (var keyValuePair in EnumHelper.GetCustomAttribute<TEnum, PdfEnumIntegerAttribute>())
                {
                    var attribute = keyValuePair.Value;

                    if (attribute is null || !attribute.Skip)
                    {
                        var enumValue = keyValuePair.Key;
                        // Without the attribute, the member's underlying number is used. For
                        // example, a member with underlying value 3 maps to PdfInteger 3.
                        // Underlying values outside the int range make Convert.ToInt32 throw.
                        var integer = PdfInteger.Create(attribute is null ? Convert.ToInt32(enumValue, System.Globalization.NumberFormatInfo.InvariantInfo) : attribute.Value);

                        this.enumMap.Add(enumValue, integer);
                        this.integerMap.Add(integer, enumValue);
                    }
                }
            }

            public static readonly PdfEnumInteger<TEnum> Instance = new PdfEnumInteger<TEnum>();
        }
    }
}
