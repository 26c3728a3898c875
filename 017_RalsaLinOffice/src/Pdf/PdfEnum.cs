using System;
using System.Collections.Generic;
using System.Globalization;
using RalsaLin.Office.Pdf.IO;
using RalsaLin.Office.Pdf.Objects;

namespace RalsaLin.Office.Pdf
{
    /// <summary>
    /// Represents helper methods for enum specific conversions to and from PDF.
    /// </summary>
    internal static class PdfEnum
    {
        #region Public Methods

        /// <summary>
        /// Returns <see cref="PdfName"/> associated to the specified enum member.
        /// </summary>
        /// <typeparam name="TEnum">The type of the enum.</typeparam>
        /// <param name="enumValue">An enumeration value.</param>
        /// <returns>
        /// A <see cref="PdfName"/> associated to the specified enum member. If the enum doesn't have
        /// a <see cref="PdfEnumNameAttribute"/> for the specified <paramref name="enumValue"/>, its name is used.
        /// </returns>
        /// <exception cref="System.NotSupportedException">The <see cref="PdfEnumNameAttribute.Skip">PdfEnumNameAttribute.Skip</see>
        /// is <c>true</c> for <paramref name="enumValue"/> in <paramref name="TEnum"/>.</exception>
        public static PdfName GetName<TEnum>(TEnum enumValue) where TEnum : struct, Enum
        {
            // Members marked Skip are never added to the map, so they fall through to the
            // exception below.
            if (PdfEnumName<TEnum>.Instance.enumMap.TryGetValue(enumValue, out var value))
                return value;

            throw new NotSupportedException(Messages.PdfEnumNotSupported((object)enumValue, typeof(TEnum).Name));
        }

        /// <summary>
        /// Returns <see cref="PdfInteger"/> associated to the specified enum member.
        /// </summary>
        /// <typeparam name="TEnum">The type of the enum.</typeparam>
        /// <param name="enumValue">An enumeration value.</param>
        /// <returns>
        /// A <see cref="PdfInteger"/> associated to the specified enum member. If the enum doesn't have
        /// a <see cref="PdfEnumIntegerAttribute"/> for the specified <paramref name="enumValue"/>, its value is used.
        /// </returns>
        /// <exception cref="System.NotSupportedException">The <see cref="PdfEnumIntegerAttribute.Skip">PdfEnumIntegerAttribute.Skip</see>
        /// is <c>true</c> for <paramref name="enumValue"/> in <paramref name="TEnum"/>.</exception>
        public static PdfInteger GetInteger<TEnum>(TEnum enumValue) where TEnum : struct, Enum
        {
            if (PdfEnumInteger<TEnum>.Instance.enumMap.TryGetValue(enumValue, out var value))
                return value;

            throw new NotSupportedException(Messages.PdfEnumNotSupported((object)enumValue, typeof(TEnum).Name));
        }

        /// <summary>
        /// Returns a nullable enum member associated to the specified <see cref="PdfName"/>.
        /// </summary>
        /// <typeparam name="TEnum">The type of the enum.</typeparam>
        /// <param name="name">A PDF name.</param>
        /// <returns>
        /// A nullable enum member associated to the specified <see cref="PdfName"/>.
        /// </returns>
        public static TEnum? GetEnum<TEnum>(PdfName name) where TEnum : struct, Enum
        {
            // A null name or a name not in the map gives null rather than an exception.
            if ((object)name != null && PdfEnumName<TEnum>.Instance.nameMap.TryGetValue(name, out var value))
                return value;

            return null;
        }

        /// <summary>
        /// Returns a nullable enum member associated to the specified <see cref="PdfInteger"/>.
        /// </summary>
        /// <typeparam name="TEnum">The type of the enum.</typeparam>
        /// <param name="integer">A PDF integer.</param>
        /// <returns>
        /// A nullable enum member associated to the specified <see cref="PdfInteger"/>.
        /// </returns>
        public static TEnum? GetEnum<TEnum>(PdfInteger integer) where TEnum : struct, Enum
        {
            // A null integer or an unmapped value gives null.
            if (integer != null && PdfEnumInteger<TEnum>.Instance.integerMap.TryGetValue(integer, out var value))
                return value;

            return null;
        }

        #endregion

        #region Nested Types

        /// <summary>
        /// Built once per enum type through the static Instance, holding both directions of the
        /// name mapping.
        /// </summary>
        private sealed class PdfEnumName<TEnum> where TEnum : struct, Enum
        {
            public readonly IDictionary<TEnum, PdfName> enumMap = new Dictionary<TEnum, PdfName>();
            public readonly IDictionary<PdfName, TEnum> nameMap = new Dictionary<PdfName, TEnum>();

            public static readonly PdfEnumName<TEnum> Instance = new PdfEnumName<TEnum>();

            private PdfEnumName()
            {
                foreach (var pair in EnumHelper.GetCustomAttribute<TEnum, PdfEnumNameAttribute>())
                {
                    var attribute = pair.Value;
                    // A member without the attribute still maps, using its own member name; only a
                    // Skip attribute leaves it out.
                    if (attribute == null || attribute.Skip == false)
                    {
                        var enumValue = pair.Key;
                        // Names are interned so the same PdfName instance is shared for equal
                        // names.
                        var name = PdfName.Intern(attribute == null ? Enum.GetName(typeof(TEnum), enumValue) : attribute.Name);

                        this.enumMap.Add(enumValue, name);
                        // Add throws when two members map to the same name, so names must be
                        // unique within an enum, and the type initializer then fails for that
                        // enum.
                        this.nameMap.Add(name, enumValue);
                    }
                }
            }
        }

        /// <summary>
        /// Same scheme as the name map, for integer values.
        /// </summary>
        private sealed class PdfEnumInteger<TEnum> where TEnum : struct, Enum
        {
            public readonly IDictionary<TEnum, PdfInteger> enumMap = new Dictionary<TEnum, PdfInteger>();
            public readonly IDictionary<PdfInteger, TEnum> integerMap = new Dictionary<PdfInteger, TEnum>();

            public static readonly PdfEnumInteger<TEnum> Instance = new PdfEnumInteger<TEnum>();

            private PdfEnumInteger()
            {
                foreach (var pair in EnumHelper.GetCustomAttribute<TEnum, PdfEnumIntegerAttribute>())
                {
                    var attribute = pair.Value;
                    if (attribute == null || attribute.Skip == false)
                    {
                        var enumValue = pair.Key;
                        // Without the attribute the member's numeric value is used; for example a
                        // member equal to 3 maps to integer 3. Values outside the int range make
                        // the conversion throw.
                        var integer = PdfInteger.Create(attribute == null ? Convert.ToInt32(enumValue, NumberFormatInfo.InvariantInfo) : attribute.Value);

                        this.enumMap.Add(enumValue, integer);
                        // Two members with the same integer, for example aliases, make Add throw.
                        this.integerMap.Add(integer, enumValue);
                    }
                }
            }
        }

        #endregion
    }
}
