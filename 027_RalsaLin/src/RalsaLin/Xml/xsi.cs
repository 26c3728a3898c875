/*
 * Constants for the XML Schema instance namespace and its xsi:type attribute; All lists them as a
 * sequence in the form XNameTable.Create accepts.
 */
using System.Collections.Generic;

namespace RalsaLin.Xml {
    internal static class xsi {
        public const string Namespace="http://www.w3.org/2001/XMLSchema-instance";
        public const string Prefix="xsi";
        public const string type="type";

        public static readonly IEnumerable<string> All=typeof(xsi).GetConstStringFields(Namespace, Prefix, type);
    }
}
