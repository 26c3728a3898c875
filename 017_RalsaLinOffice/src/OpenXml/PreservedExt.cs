/*
 * Holds preserved extension data as attribute name/value pairs and raw element strings, with
 * clones that copy each list. Strings and Tuple instances are immutable, so the copies share
 * nothing that can change.
 */
using System;
using System.Collections
        .Generic;
using System.Linq;


namespace RalsaLin.Office.OpenXml
{
    internal class PreservedExt
    {
        public IList<Tuple<string, string>> Attributes { get; set; } = new List<Tuple<string, string>>();
        public IList<string> Elements { get; set; } = new List<string>();

        public PreservedExt Clone()
        {
            return new PreservedExt
            {
                Attributes = Attributes.ToList(),
                Elements = Elements.ToList(),
            };
        }
    }

    internal class PreservedExtList
    {
        public IList<PreservedExt> Exts { get; set; } = new List<PreservedExt>();

        /// <summary>
        /// Each PreservedExt is cloned in turn, so editing an ext in the copy leaves the source
        /// list untouched.
        /// </summary>
        public PreservedExtList Clone()
        {
            return new PreservedExtList
            {
                Exts = Exts.Select(ext => ext.Clone()).ToList(),
            };
        }
    }
}
