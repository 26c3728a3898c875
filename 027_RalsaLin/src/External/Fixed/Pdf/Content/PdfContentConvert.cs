/*
 * Turns the parsed content-object tree into plain .NET values for the reader: integers as int,
 * reals as double, names and strings as string, arrays and dictionaries as this library's Array
 * and Dictionary, and operators as Operator. The To* helpers read those values back as typed
 * operands.
 */
using System;
using System.Collections.Generic;
using External.Pdf.Content.Objects;

namespace External.Fixed.Pdf.Content {
    static class PdfContentConvert {

        public static object Convert(CObject contentObject) {
            if (contentObject == null) {
                return null;
            }
            switch (contentObject.ObjectType) {
                case ContentObjectType.Integer: return ((CInteger)contentObject).Value;
                case ContentObjectType.Real: return ((CReal)contentObject).Value;
                // Drops the first character of the name, as is also done for dictionary keys
                // below, so names and keys end up as the same bare strings.
                case ContentObjectType.Name: return ((CName)contentObject).Name.Substring(1);
                case ContentObjectType.String: return ((CString)contentObject).Value;
                case ContentObjectType.Array:
                    Array array = new Array();
                    // Recurses, so nested arrays, dictionaries and operator operands are converted
                    // too.
                    foreach (CObject element in (CSequence)contentObject) array.Add(Convert(element));
                    return array;
                case ContentObjectType.Dictionary:
                    Dictionary dictionary = new Dictionary();
                    foreach (KeyValuePair<string, CObject> entry in (CDictionary)contentObject) dictionary.Add(entry.Key.Substring(1), Convert(entry.Value));
                    return dictionary;
                case ContentObjectType.Operator:
                    COperator cOperator = (COperator)contentObject;
                    Operator op = new Operator(cOperator.Name);
                    foreach (CObject operand in cOperator.Operands) op.Operands.Add(Convert(operand));
                    return op;
                // Comments and any unknown object type become null.
                case ContentObjectType.Comment: return null;
                default: return null;
            }
        }

        public static string ToString(object value) {
            return (string)(value);
        }

        /// <summary>
        /// A direct unboxing cast: the value must be a boxed int, and a real such as 1.0 throws
        /// InvalidCastException.
        /// </summary>
        public static int ToInteger(object value) {
            return (int)(value);
        }

        /// <summary>
        /// Unlike ToInteger, takes both int and double operands and reads them with the invariant
        /// culture.
        /// </summary>
        public static double ToNumber(object value) {
            return System.Convert.ToDouble(value, System.Globalization.CultureInfo.InvariantCulture);
        }

        public static bool ToBoolean(object value) {
            return (bool)(value);
        }

        public static double[] ToNumberArray(object value) {
            var array = (Array)(value);
            double[] numbers = new double[array.Count];
            for (int i = 0; i < numbers.Length; i++) numbers[i] = ToNumber(array[i]);
            return numbers;
        }
    }
}
