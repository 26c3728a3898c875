/*
 * Document metadata for output: built-in string pairs, custom object pairs and common fields; both
 * getters take a key plus extra custom keys as params.
 */
using System;
using System.Collections.Generic;

namespace RalsaLin.Pagination
{
    internal interface IDocumentPaginatorProperties
    {
        IEnumerable<KeyValuePair<String, String>> BuiltIn { get; }
        IEnumerable<KeyValuePair<String, Object>> Custom { get; }

        String Creator { get; }
        String Producer { get; }
        String Language { get; }
        Boolean IsFullScreen { get; }

        String GetStringProperty(String key, params String[] customKeys);
        DateTime? GetDateTimeProperty(String key, params String[] customKeys);
    }
}
