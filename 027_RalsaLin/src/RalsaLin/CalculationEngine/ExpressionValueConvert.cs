/*
 * Converts loosely typed expression values (nulls, boxed primitives, strings, dates and
 * collections) into the bool, double, DateTime, string, char and TimeSpan values that calculations
 * need, and also into flattened lists and cell values. Most scalar converters switch on
 * Convert.GetTypeCode and handle primitives directly. Strings go through culture-aware parsing
 * helpers, and any other enumerable is reduced to its first element. The list converters instead
 * flatten enumerables recursively into a list the caller supplies. Dates and numbers are exchanged
 * through the ExpressionContext's ConvertDateToDouble and ConvertDoubleToDate, most parsing and
 * formatting use its EvaluationCultureInfo, and cases not handled here fall back to
 * ExpressionContext.ConvertValue.
 */
using System;
using System.Collections;
using System.Collections.Generic;
using System.Globalization;

namespace RalsaLin.CalculationEngine
{
    internal static class ExpressionValueConvert
    {
        /// <summary>
        /// Target types that ConvertTo handles itself, each keyed to the TypeCode its switch uses;
        /// a requested type not in this table, such as TimeSpan or a nullable int, is passed
        /// straight to context.ConvertValue.
        /// </summary>
        private static readonly Dictionary<Type, TypeCode> _basicTypes = new Dictionary<Type, TypeCode>
        {
            { typeof(bool), TypeCode.Boolean },
            { typeof(sbyte), TypeCode.SByte },
            { typeof(byte), TypeCode.Byte },
            { typeof(short), TypeCode.Int16 },
            { typeof(ushort), TypeCode.UInt16 },
            { typeof(int), TypeCode.Int32 },
            { typeof(uint), TypeCode.UInt32 },
            { typeof(long), TypeCode.Int64 },
            { typeof(ulong), TypeCode.UInt64 },
            { typeof(float), TypeCode.Single },
            { typeof(double), TypeCode.Double },
            { typeof(decimal), TypeCode.Decimal },
            { typeof(char), TypeCode.Char },
            { typeof(string), TypeCode.String },
            { typeof(DateTime), TypeCode.DateTime },
        }; 

        /// <summary>
        /// Hands the fallback case to the context and unboxes the result, so the cast throws if the
        /// context returns anything other than a boxed T.
        /// </summary>
        private static T ConvertValue<T>(object value, ExpressionContext context)
        {
            return (T)context.ConvertValue(value, typeof(T));
        }

        /// <summary>
        /// Tries a boolean literal first, then a number in the evaluation culture, then a date in
        /// that culture, and only then the context's own conversion. The order matters: 'TRUE'
        /// yields 1 before the number parser sees it, and '2' is read as the number 2 before any
        /// date parse is tried.
        /// </summary>
        private static double ConvertStringToDouble(string value, ExpressionContext context)
        {
            string currencySymbol = context.EvaluationCultureInfo?.NumberFormat?.CurrencySymbol;

            // A leading currency symbol of the evaluation culture is stripped first: with a
            // culture whose symbol is '$', the text '$12.5' continues as '12.5' and parses to
            // 12.5.
            if (currencySymbol != null && value.StartsWith(currencySymbol)) {
                value = value.Substring(currencySymbol.Length);
            }

            if (value == null) return 0;
            // Unlike ConvertStringToBool, which maps empty text to false, empty text is an error
            // here; a string made of the currency symbol alone is also empty after stripping and
            // ends up here.
            if (value.Length == 0)
            {
                throw new InvalidCastException("Cannot convert empty string to double.");
            }

            // bool.TryParse accepts 'true' and 'false' in any letter case, so these become 1 and 0
            // before any numeric parse.
            if (bool.TryParse(value, out bool valueBool))
            {
                return valueBool ? 1d : 0d;
            }

            // This parses with EvaluationCultureInfo, so the decimal separator matches the
            // formatting and date parsing culture.
            if (double.TryParse(value, NumberStyles.Float | NumberStyles.AllowThousands, context.EvaluationCultureInfo, out double valueDouble))
            {
                return valueDouble;
            }

            // Text that is neither a boolean nor a number but parses as a date in the evaluation
            // culture becomes the context's numeric form of that date.
            if (DateTime.TryParse(value, context.EvaluationCultureInfo, DateTimeStyles.None, out DateTime valueDate))
            {
                return context.ConvertDateToDouble(valueDate);
            }

            return ConvertValue<double>(value, context);
        }

        /// <summary>
        /// Maps null or empty text to false, numeric text to whether it is non-zero, and date text
        /// to whether its numeric form is non-zero; for example '0' gives false and '2.5' gives
        /// true. This numeric parse uses the overload without a format provider, so it follows the
        /// current culture rather than EvaluationCultureInfo.
        /// </summary>
        private static bool ConvertStringToBool(string value, ExpressionContext context)
        {
            if (string.IsNullOrEmpty(value)) return false;

            if (double.TryParse(value, out double valueDouble))
            {
                return valueDouble != 0;
            }

            if (DateTime.TryParse(value, context.EvaluationCultureInfo, DateTimeStyles.None, out DateTime valueDate))
            {
                return context.ConvertDateToDouble(valueDate) != 0;
            }

            // Text that is neither numeric nor a date reaches the context here, and that includes
            // a literal such as 'true'.
            return ConvertValue<bool>(value, context);
        }

        /// <summary>
        /// Numeric text takes the same ConvertDoubleToDate path as a numeric value, so '5' and 5
        /// give the same DateTime; all other text, including null and empty, is left to the
        /// context's conversion.
        /// </summary>
        private static DateTime ConvertStringToDateTime(string value, ExpressionContext context)
        {
            if (!string.IsNullOrEmpty(value) && double.TryParse(value, NumberStyles.Float | NumberStyles.AllowThousands, context.EvaluationCultureInfo, out double valueDouble))
            {
                return context.ConvertDoubleToDate(valueDouble);
            }

            return ConvertValue<DateTime>(value, context);
        }

        /// <summary>
        /// Returns the first element the collection yields, or null when it yields none, so a
        /// collection whose first element is null looks the same as an empty one. Only the first
        /// element is enumerated, so a lazy sequence is not run to its end.
        /// </summary>
        public static object GetFirstCollectionElement(IEnumerable collection)
        {
            foreach (object element in collection)
            {
                return element;
            }

            return null;
        }

        /// <summary>
        /// Null, zero-valued numbers and a date whose numeric form is zero are false, and any other
        /// number is true. Strings are caught by TypeCode.String before the IEnumerable check, so
        /// they are parsed as text rather than treated as collections of characters.
        /// </summary>
        public static bool ToBool(object value, ExpressionContext context)
        {
            switch (Convert.GetTypeCode(value))
            {
                case TypeCode.Empty:
                    return false;
                case TypeCode.Boolean:
                    return (bool)value;
                case TypeCode.Byte:
                    return (byte)value != 0;
                case TypeCode.SByte:
                    return (sbyte)value != 0;
                case TypeCode.Int16:
                    return (short)value != 0;
                case TypeCode.UInt16:
                    return (ushort)value != 0;
                case TypeCode.Int32:
                    return (int)value != 0;
                case TypeCode.UInt32:
                    return (uint)value != 0;
                case TypeCode.Int64:
                    return (long)value != 0;
                case TypeCode.UInt64:
                    return (ulong)value != 0;
                case TypeCode.Single:
                    return (float)value != 0;
                case TypeCode.Double:
                    return (double)value != 0;
                case TypeCode.Decimal:
                    return (decimal)value != 0;
                case TypeCode.DateTime:
                    return context.ConvertDateToDouble((DateTime)value) != 0;
                case TypeCode.String:
                    return ConvertStringToBool((string)value, context);
                case TypeCode.Char:
                    return ConvertValue<bool>(((char)value).ToString(), context);
                default:
                    // Any other enumerable is judged by its first element; an empty one yields
                    // null and so reaches the Empty case, giving false.
                    if (value is IEnumerable collection)
                    {
                        return ToBool(GetFirstCollectionElement(collection), context);
                    }
                    return ConvertValue<bool>(value, context);
            }
        }

        public static double ToDouble(object value, ExpressionContext context)
        {
            switch (Convert.GetTypeCode(value))
            {
                case TypeCode.Empty:
                    return 0;
                case TypeCode.Boolean:
                    return (bool)value ? 1 : 0;
                case TypeCode.Byte:
                    return (byte)value;
                case TypeCode.SByte:
                    return (sbyte)value;
                case TypeCode.Int16:
                    return (short)value;
                case TypeCode.UInt16:
                    return (ushort)value;
                case TypeCode.Int32:
                    return (int)value;
                case TypeCode.UInt32:
                    return (uint)value;
                case TypeCode.Int64:
                    return (long)value;
                case TypeCode.UInt64:
                    return (ulong)value;
                case TypeCode.Single:
                    return (float)value;
                case TypeCode.Double:
                    return (double)value;
                case TypeCode.Decimal:
                    return decimal.ToDouble((decimal)value);
                case TypeCode.DateTime:
                    return context.ConvertDateToDouble((DateTime)value);
                case TypeCode.String:
                    return ConvertStringToDouble((string)value, context);
                case TypeCode.Char:
                    // A char becomes a one-character string for the context's conversion, so the
                    // currency, boolean and culture handling of ConvertStringToDouble does not
                    // apply to it.
                    return ConvertValue<double>(((char)value).ToString(), context);
                default:
                    // An empty collection gives 0, because its null first element hits the Empty
                    // case.
                    if (value is IEnumerable collection)
                    {
                        return ToDouble(GetFirstCollectionElement(collection), context);
                    }
                    return ConvertValue<double>(value, context);
            }
        }

        /// <summary>
        /// Numbers of every width go through ConvertDoubleToDate, and a DateTime is returned
        /// unchanged. Booleans have no case of their own, so they fall to the default branch and
        /// are handed to the context's conversion. Null becomes whatever date the context maps 0
        /// to.
        /// </summary>
        public static DateTime ToDateTime(object value, ExpressionContext context)
        {
            switch (Convert.GetTypeCode(value))
            {
                case TypeCode.Empty:
                    return context.ConvertDoubleToDate(0);
                case TypeCode.SByte:
                    return context.ConvertDoubleToDate((sbyte)value);
                case TypeCode.Byte:
                    return context.ConvertDoubleToDate((byte)value);
                case TypeCode.Int16:
                    return context.ConvertDoubleToDate((short)value);
                case TypeCode.UInt16:
                    return context.ConvertDoubleToDate((ushort)value);
                case TypeCode.Int32:
                    return context.ConvertDoubleToDate((int)value);
                case TypeCode.UInt32:
                    return context.ConvertDoubleToDate((uint)value);
                case TypeCode.Int64:
                    return context.ConvertDoubleToDate((long)value);
                case TypeCode.UInt64:
                    return context.ConvertDoubleToDate((ulong)value);
                case TypeCode.Single:
                    return context.ConvertDoubleToDate((float)value);
                case TypeCode.Double:
                    return context.ConvertDoubleToDate((double)value);
                case TypeCode.Decimal:
                    return context.ConvertDoubleToDate(decimal.ToDouble((decimal)value));
                case TypeCode.DateTime:
                    return ((DateTime)value);
                case TypeCode.String:
                    return ConvertStringToDateTime((string)value, context);
                case TypeCode.Char:
                    return ConvertValue<DateTime>(((char)value).ToString(), context);
                default:
                    if (value is IEnumerable collection)
                    {
                        return ToDateTime(GetFirstCollectionElement(collection), context);
                    }
                    return ConvertValue<DateTime>(value, context);
            }
        }

        /// <summary>
        /// Formats the value with ToString and keeps its first character, or '\0' when the text is
        /// empty. For example, 12.5 in a culture with a dot separator formats as '12.5' and yields
        /// '1', and null yields '\0'.
        /// </summary>
        public static char ToChar(object value, ExpressionContext context)
        {
            string stringValue = ToString(value, context);
            return (!string.IsNullOrEmpty(stringValue)) ? stringValue[0] : '\0';
        }

        /// <summary>
        /// The order of checks matters. Strings return as they are before the IEnumerable test, so
        /// they are not reduced to their first character. IFormattable values such as numbers and
        /// dates use the general format of EvaluationCultureInfo. Null gives an empty string,
        /// whereas ToStringList appends null for it.
        /// </summary>
        public static string ToString(object value, ExpressionContext context)
        {
            if (value == null)
            {
                return string.Empty;
            }

            if (value is string stringValue)
            {
                return stringValue;
            }

            if (value is IFormattable formattable)
            {
                return formattable.ToString(null, context.EvaluationCultureInfo);
            }

            // A collection is shown as the text of its first element, and an empty one as an empty
            // string.
            if (value is IEnumerable collection)
            {
                return ToString(GetFirstCollectionElement(collection), context);
            }

            return value.ToString();
        }

        /// <summary>
        /// Appends one bool per scalar instead of returning one, recursing into nested enumerables
        /// so the output is flat. Unlike ToBool, an empty collection adds nothing, while a null
        /// element adds false. For example, a collection holding 0, 3 and an empty sub-collection
        /// appends false and true only.
        /// </summary>
        public static void ToBoolList(object value, IList<bool> values, ExpressionContext context)
        {
            switch (Convert.GetTypeCode(value))
            {
                case TypeCode.Empty:
                    values.Add(false);
                    break;
                case TypeCode.Boolean:
                    values.Add((bool)value);
                    break;
                case TypeCode.Byte:
                    values.Add((byte)value != 0);
                    break;
                case TypeCode.SByte:
                    values.Add((sbyte)value != 0);
                    break;
                case TypeCode.Int16:
                    values.Add((short)value != 0);
                    break;
                case TypeCode.UInt16:
                    values.Add((ushort)value != 0);
                    break;
                case TypeCode.Int32:
                    values.Add((int)value != 0);
                    break;
                case TypeCode.UInt32:
                    values.Add((uint)value != 0);
                    break;
                case TypeCode.Int64:
                    values.Add((long)value != 0);
                    break;
                case TypeCode.UInt64:
                    values.Add((ulong)value != 0);
                    break;
                case TypeCode.Single:
                    values.Add((float)value != 0);
                    break;
                case TypeCode.Double:
                    values.Add((double)value != 0);
                    break;
                case TypeCode.Decimal:
                    values.Add((decimal)value != decimal.Zero);
                    break;
                case TypeCode.DateTime:
                    values.Add(context.ConvertDateToDouble((DateTime)value) != 0);
                    break;
                case TypeCode.String:
                    values.Add(ConvertStringToBool((string)value, context));
                    break;
                case TypeCode.Char:
                    values.Add(ConvertValue<bool>(((char)value).ToString(), context));
                    break;
                default:
                    if (value is IEnumerable collection)
                    {
                        foreach (object element in collection)
                        {
                            ToBoolList(element, values, context);
                        }
                    }
                    else
                    {
                        values.Add(ConvertValue<bool>(value, context));
                    }

                    break;
            }
        }

        /// <summary>
        /// Appends doubles per scalar, flattening nested enumerables, and mode decides what
        /// non-numeric scalars contribute. Numbers and dates are added in every mode, and in
        /// NumbersOnlyZero every scalar adds exactly one entry, with 0 for non-numbers. For the
        /// scalars 1, 'a' and true, NumbersOnlyZero gives 1, 0, 0; IgnoreString gives 1, 0, 1; and
        /// NumbersOnly gives just 1.
        /// </summary>
        public static void ToDoubleList(object value, IList<double> values, ExpressionContext context, DoubleConversionMode mode)
        {
            switch (Convert.GetTypeCode(value))
            {
                case TypeCode.Empty:
                    // Null counts as zero only in All and NumbersOnlyZero; the other modes skip
                    // it.
                    if (mode == DoubleConversionMode.All || mode == DoubleConversionMode.NumbersOnlyZero)
                    {
                        values.Add(0);
                    }
                    break;
                case TypeCode.Boolean:
                    // Booleans become a 0 placeholder in NumbersOnlyZero, are dropped in
                    // NumbersOnly, and count as 1 or 0 in every other mode.
                    if (mode == DoubleConversionMode.NumbersOnlyZero)
                    {
                        values.Add(0);
                    }
                    else if (mode != DoubleConversionMode.NumbersOnly)
                    {
                        values.Add((bool)value ? 1 : 0);
                    }
                    break;
                case TypeCode.Byte:
                    values.Add((byte)value);
                    break;
                case TypeCode.SByte:
                    values.Add((sbyte)value);
                    break;
                case TypeCode.Int16:
                    values.Add((short)value);
                    break;
                case TypeCode.UInt16:
                    values.Add((ushort)value);
                    break;
                case TypeCode.Int32:
                    values.Add((int)value);
                    break;
                case TypeCode.UInt32:
                    values.Add((uint)value);
                    break;
                case TypeCode.Int64:
                    values.Add((long)value);
                    break;
                case TypeCode.UInt64:
                    values.Add((ulong)value);
                    break;
                case TypeCode.Single:
                    values.Add((float)value);
                    break;
                case TypeCode.Double:
                    values.Add((double)value);
                    break;
                case TypeCode.Decimal:
                    values.Add(decimal.ToDouble((decimal)value));
                    break;
                case TypeCode.DateTime:
                    values.Add(context.ConvertDateToDouble((DateTime)value));
                    break;
                case TypeCode.String:
                    // Only All parses text. IgnoreString and NumbersOnlyZero add a 0 placeholder,
                    // and any other mode, such as NumbersOnly, adds nothing.
                    if (mode == DoubleConversionMode.All)
                    {
                        values.Add(ConvertStringToDouble((string)value, context));
                    }
                    else if (mode == DoubleConversionMode.IgnoreString || mode == DoubleConversionMode.NumbersOnlyZero)
                    {
                        values.Add(0);
                    }
                    break;
                case TypeCode.Char:
                    // Characters follow the same mode rules as strings, but in All they are
                    // converted by the context rather than by ConvertStringToDouble.
                    if (mode == DoubleConversionMode.All)
                    {
                        values.Add(ConvertValue<double>(((char)value).ToString(), context));
                    }
                    else if (mode == DoubleConversionMode.IgnoreString || mode == DoubleConversionMode.NumbersOnlyZero)
                    {
                        values.Add(0);
                    }
                    break;
                default:
                    if (value is IEnumerable collection)
                    {
                        foreach (object element in collection)
                        {
                            ToDoubleList(element, values, context, mode);
                        }
                    }
                    else
                    {
                        // Non-enumerable values of other types follow the boolean rules: 0 in
                        // NumbersOnlyZero, nothing in NumbersOnly, and the context's conversion
                        // otherwise.
                        if (mode == DoubleConversionMode.NumbersOnlyZero)
                        {
                            values.Add(0);
                        }
                        else if (mode != DoubleConversionMode.NumbersOnly)
                        {
                            values.Add(ConvertValue<double>(value, context));
                        }
                    }
                    break;
            }
        }

        /// <summary>
        /// Flattens the value into dates the way ToDateTime converts a single value, with two
        /// differences: null appends default(DateTime) rather than the context's date for 0, and an
        /// empty collection appends nothing.
        /// </summary>
        public static void ToDateTimeList(object value, IList<DateTime> values, ExpressionContext context)
        {
            switch (Convert.GetTypeCode(value))
            {
                case TypeCode.Empty:
                    values.Add(new DateTime());
                    break;
                case TypeCode.Byte:
                    values.Add(context.ConvertDoubleToDate((byte)value));
                    break;
                case TypeCode.SByte:
                    values.Add(context.ConvertDoubleToDate((sbyte)value));
                    break;
                case TypeCode.Int16:
                    values.Add(context.ConvertDoubleToDate((short)value));
                    break;
                case TypeCode.UInt16:
                    values.Add(context.ConvertDoubleToDate((ushort)value));
                    break;
                case TypeCode.Int32:
                    values.Add(context.ConvertDoubleToDate((int)value));
                    break;
                case TypeCode.UInt32:
                    values.Add(context.ConvertDoubleToDate((uint)value));
                    break;
                case TypeCode.Int64:
                    values.Add(context.ConvertDoubleToDate((long)value));
                    break;
                case TypeCode.UInt64:
                    values.Add(context.ConvertDoubleToDate((ulong)value));
                    break;
                case TypeCode.Single:
                    values.Add(context.ConvertDoubleToDate((float)value));
                    break;
                case TypeCode.Double:
                    values.Add(context.ConvertDoubleToDate((double)value));
                    break;
                case TypeCode.Decimal:
                    values.Add(context.ConvertDoubleToDate(decimal.ToDouble((decimal)value)));
                    break;
                case TypeCode.DateTime:
                    values.Add((DateTime)value);
                    break;
                case TypeCode.String:
                    values.Add(ConvertStringToDateTime((string)value, context));
                    break;
                case TypeCode.Char:
                    values.Add(ConvertValue<DateTime>(((char)value).ToString(), context));
                    break;
                default:
                    if (value is IEnumerable collection)
                    {
                        foreach (object element in collection)
                        {
                            ToDateTimeList(element, values, context);
                        }
                    }
                    else
                    {
                        values.Add(ConvertValue<DateTime>(value, context));
                    }

                    break;
            }
        }

        /// <summary>
        /// Appends text per scalar using the same order of checks as ToString, flattening nested
        /// enumerables. Unlike ToString, a null element is appended as null rather than as an empty
        /// string.
        /// </summary>
        public static void ToStringList(object value, IList<string> values, ExpressionContext context)
        {
            if (value == null)
            {
                values.Add(null);
            }
            else if (value is string stringValue)
            {
                values.Add(stringValue);
            }
            else if (value is IFormattable formattable)
            {
                values.Add(formattable.ToString(null, context.EvaluationCultureInfo));
            }
            else if (value is IEnumerable collection)
            {
                foreach (var element in collection)
                {
                    ToStringList(element, values, context);
                }
            }
            else
            {
                values.Add(value.ToString());
            }
        }

        /// <summary>
        /// Normalizes a value to the types a cell holds: bool, double, DateTime or string. Anything
        /// else gives null, including null itself and non-enumerable objects, and a collection is
        /// represented by its first element. Every integer type is widened to double, and
        /// trimDouble routes floating values through TrimDouble. For Single both arms of the
        /// conditional are double, so the boxed result is a double either way.
        /// </summary>
        public static object ToCellValue(object value, bool trimDouble = false)
        {
            switch (Convert.GetTypeCode(value))
            {
                case TypeCode.Boolean:
                    return (bool)value;
                case TypeCode.Byte:
                    return (double)(byte)value;
                case TypeCode.SByte:
                    return (double)(sbyte)value;
                case TypeCode.Int16:
                    return (double)(short)value;
                case TypeCode.UInt16:
                    return (double)(ushort)value;
                case TypeCode.Int32:
                    return (double)(int)value;
                case TypeCode.UInt32:
                    return (double)(uint)value;
                case TypeCode.Int64:
                    return (double)(long)value;
                case TypeCode.UInt64:
                    return (double)(ulong)value;
                case TypeCode.Single:
                    return trimDouble ? TrimDouble((float)value) : (float)value;
                case TypeCode.Double:
                    return trimDouble ? TrimDouble((double)value) : (double)value;
                case TypeCode.Decimal:
                    return trimDouble ? TrimDouble(decimal.ToDouble((decimal)value)) : decimal.ToDouble((decimal)value);
                case TypeCode.DateTime:
                    return (DateTime)value;
                case TypeCode.String:
                    return (string)value;
                case TypeCode.Char:
                    return ((char)value).ToString();
                default:
                    if (value is IEnumerable collection)
                    {
                        return ToCellValue(GetFirstCollectionElement(collection), trimDouble);
                    }
                    return null;
            }
        }

        public static bool IsNumber(object value)
        {
            switch (Convert.GetTypeCode(value))
            {
                case TypeCode.SByte:
                case TypeCode.Byte:
                case TypeCode.Int16:
                case TypeCode.UInt16:
                case TypeCode.Int32:
                case TypeCode.UInt32:
                case TypeCode.Int64:
                case TypeCode.UInt64:
                case TypeCode.Single:
                case TypeCode.Double:
                case TypeCode.Decimal:
                case TypeCode.DateTime:
                    return true;
                default:
                    return false;
            }
        }

        /// <summary>
        /// Returns true only when both types appear in the fixed widening order below and the first
        /// comes strictly later than the second. For example, (int, byte) is true and (int, int) is
        /// false, decimal ranks below float, and any type outside the list, such as uint, makes the
        /// result false.
        /// </summary>
        public static bool IsSupersetType(Type supersetType, Type subsetType)
        {
            var typesOrder = new List<Type> { typeof(byte), typeof(short), typeof(int), typeof(long), typeof(decimal), typeof(float), typeof(double) };
            return typesOrder.Contains(supersetType) && typesOrder.Contains(subsetType) && typesOrder.IndexOf(supersetType) > typesOrder.IndexOf(subsetType);

        }

        public static object ConvertTo(object value, Type conversionType, ExpressionContext context)
        {
            if (_basicTypes.TryGetValue(conversionType, out TypeCode conversionTypeCode))
            {
                switch (conversionTypeCode)
                {
                    case TypeCode.Boolean:
                        return ToBool(value, context);
                    case TypeCode.Byte:
                        return (byte)ToDouble(value, context);
                    case TypeCode.SByte:
                        return (sbyte)ToDouble(value, context);
                    case TypeCode.Int16:
                        return (short)ToDouble(value, context);
                    case TypeCode.UInt16:
                        return (ushort)ToDouble(value, context);
                    case TypeCode.Int32:
                        return (int)ToDouble(value, context);
                    case TypeCode.UInt32:
                        return (uint)ToDouble(value, context);
                    case TypeCode.Int64:
                        return (long)ToDouble(value, context);
                    case TypeCode.UInt64:
                        return (ulong)ToDouble(value, context);
                    case TypeCode.Single:
                        return (float)ToDouble(value, context);
                    case TypeCode.Double:
                        return ToDouble(value, context);
                    case TypeCode.Decimal:
                        return (decimal)ToDouble(value, context);
                    case TypeCode.DateTime:
                        return ToDateTime(value, context);
                    case TypeCode.Char:
                        return ToChar(value, context);
                    // String is the only table entry that reaches this default, so string targets
                    // are formatted through ToString.
                    default:
                        return ToString(value, context);
                }

            }
            return context.ConvertValue(value, conversionType);
        }

        /// <summary>
        /// Number of digits after the decimal point that TrimDouble and MathTrimDouble keep.
        /// </summary>
        public const int DoubleTrimPrecision = 17;

        /// <summary>
        /// Values whose whole-number part equals them are returned untouched. Other values are
        /// formatted in invariant general format, fraction digits beyond DoubleTrimPrecision are
        /// cut from the text before any exponent, and the text is parsed back, so the excess digits
        /// are truncated rather than rounded.
        /// </summary>
        public static double TrimDouble(double value)
        {
            if (value - (long)value == 0)
            {
                return value;
            }

            string stringValue = value.ToString("G", CultureInfo.InvariantCulture);
            int dotIndex = stringValue.IndexOf('.');
            if (dotIndex >= 0)
            {
                // For scientific text such as '1.2345E-05' the cut is made before the 'E', so the
                // exponent survives; without an exponent, the end of the string is the cut point.
                int exponentIndex = stringValue.LastIndexOf('E');
                if (exponentIndex < 0)
                {
                    exponentIndex = stringValue.Length;
                }

                // trimSize is the number of fraction digits minus 17: for the text
                // '0.00012345678901234567', 20 digits follow the dot, so trimSize is 3 and the
                // result is parsed from '0.00012345678901234'.
                int trimSize = exponentIndex - dotIndex - DoubleTrimPrecision - 1;
                if (trimSize > 0)
                {
                    stringValue = stringValue.Remove(exponentIndex - trimSize, trimSize);
                }
            }

            return double.Parse(stringValue, CultureInfo.InvariantCulture);
        }

        /// <summary>
        /// Arithmetic counterpart of TrimDouble: it scales by 10 to the 17th in decimal, truncates
        /// toward zero and scales back, so digits past the 17th decimal place are dropped. Whole
        /// numbers again return unchanged. For example, 0.25 scales to 25000000000000000,
        /// truncation leaves it as it is, and dividing back gives 0.25.
        /// </summary>
        public static double MathTrimDouble(double value)
        {
            if (value - (long)value == 0)
            {
                return value;
            }

            double multiplier = Math.Pow(10, DoubleTrimPrecision);

            return decimal.ToDouble(Math.Truncate((decimal)value * (decimal)multiplier) / (decimal)multiplier);
        }

        /// <summary>
        /// Only DateTime values and strings that parse as dates in the evaluation culture count, so
        /// numbers do not, even though IsNumber treats dates as numbers. Collections are judged by
        /// their first element.
        /// </summary>
        public static bool IsDateTime(object value, ExpressionContext context)
        {
            switch (value)
            {
                case DateTime _:
                    return true;
                case string stringValue:
                    return DateTime.TryParse(stringValue, context.EvaluationCultureInfo, DateTimeStyles.None, out DateTime _);
                case IEnumerable collection:
                    return IsDateTime(GetFirstCollectionElement(collection), context);
                default:
                    return false;
            }
        }

        /// <summary>
        /// A DateTime counts as a time only when its date part equals the fixed reference date
        /// below. A string counts when TimeSpan.TryParse accepts it, and since no provider is
        /// passed, that uses the current culture.
        /// </summary>
        public static bool IsTime(object value, ExpressionContext context)
        {
            switch (value)
            {
                case DateTime dateTimeValue:
                    return dateTimeValue.Date == new DateTime(1899, 12, 31);
                case string stringValue:
                    return TimeSpan.TryParse(stringValue, out TimeSpan _);
                case IEnumerable collection:
                    return IsTime(GetFirstCollectionElement(collection), context);
                default:
                    return false;
            }
        }


        /// <summary>
        /// TimeSpan is tested before the switch because its TypeCode is Object, so it would
        /// otherwise fall to the default branch. Every other path builds a DateTime and keeps only
        /// its TimeOfDay, dropping the date part. Chars and unrecognized objects are converted by
        /// the context directly into a TimeSpan.
        /// </summary>
        public static TimeSpan ToTime(object value, ExpressionContext context)
        {
            if (value is TimeSpan)
            {
                var timeSpanValue = (TimeSpan)value;
                return timeSpanValue;
            }
            switch (Convert.GetTypeCode(value))
            {
                case TypeCode.Empty:
                    return context.ConvertDoubleToDate(0).TimeOfDay;
                case TypeCode.SByte:
                    return context.ConvertDoubleToDate((sbyte)value).TimeOfDay;
                case TypeCode.Byte:
                    return context.ConvertDoubleToDate((byte)value).TimeOfDay;
                case TypeCode.Int16:
                    return context.ConvertDoubleToDate((short)value).TimeOfDay;
                case TypeCode.UInt16:
                    return context.ConvertDoubleToDate((ushort)value).TimeOfDay;
                case TypeCode.Int32:
                    return context.ConvertDoubleToDate((int)value).TimeOfDay;
                case TypeCode.UInt32:
                    return context.ConvertDoubleToDate((uint)value).TimeOfDay;
                case TypeCode.Int64:
                    return context.ConvertDoubleToDate((long)value).TimeOfDay;
                case TypeCode.UInt64:
                    return context.ConvertDoubleToDate((ulong)value).TimeOfDay;
                case TypeCode.Single:
                    return context.ConvertDoubleToDate((float)value).TimeOfDay;
                case TypeCode.Double:
                    return context.ConvertDoubleToDate((double)value).TimeOfDay;
                case TypeCode.Decimal:
                    return context.ConvertDoubleToDate(decimal.ToDouble((decimal)value)).TimeOfDay;
                case TypeCode.DateTime:
                    return ((DateTime)value).TimeOfDay;
                case TypeCode.String:
                    return ConvertStringToDateTime((string)value, context).TimeOfDay;
                case TypeCode.Char:
                    return ConvertValue<TimeSpan>(((char)value).ToString(), context);
                default:
                    if (value is IEnumerable collection)
                    {
                        return ToTime(GetFirstCollectionElement(collection), context);
                    }
                    return ConvertValue<TimeSpan>(value, context);
            }
        }

        /// <summary>
        /// Extension that rounds the tick count to the nearest whole millisecond in decimal
        /// arithmetic and keeps the original Kind. Math.Round on decimal rounds halves to even, so
        /// 1.5 ms becomes 2 ms and 2.5 ms also becomes 2 ms.
        /// </summary>
        public static DateTime RoundToMilliseconds(this DateTime date)
        {
            return new DateTime((long)(Math.Round(date.Ticks / (decimal)TimeSpan.TicksPerMillisecond) * TimeSpan.TicksPerMillisecond), date.Kind);
        }
    }
}
