/*
 * Helpers for seeding XML name tables: Add atomizes each string and returns the table for
 * chaining, and GetConstStringFields returns the strings it is given as the sequence.
 */
using System;
using System.Collections.Generic;
using System.Xml;

namespace RalsaLin.Xml {
    internal static class XExtensions {
        public static XmlNameTable Add(this XmlNameTable nt, IEnumerable<string> names) {
            foreach(string name in names)
                nt.Add(name);
            return nt;
        }

        public static IEnumerable<string> GetConstStringFields(this Type type, params string[] constStringFields) {
            return constStringFields;
        }
    }
}
