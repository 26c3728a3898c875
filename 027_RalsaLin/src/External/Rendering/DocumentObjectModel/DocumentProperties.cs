/*
 * Holds document metadata as built-in string entries and custom object entries. A lookup tries the
 * built-in key first and then each custom key in order.
 */
using RalsaLin.Pagination;
using System;
using System.Collections.Generic;
using System.Diagnostics;
using System.Globalization;

namespace External.Rendering.DocumentObjectModel
{
    internal sealed class DocumentProperties : IDocumentPaginatorProperties
    {
        public Dictionary<string, string> BuiltIn { get; } = new();

        public Dictionary<string, object> Custom { get; } = new();

        public string? Creator { get; set; }

        public string? Producer { get; set; }

        public string? Language { get; set; }

        public bool IsFullScreen { get; set; }

        /// <summary>
        /// A null key skips the built-in lookup. The first custom key present wins, and its value
        /// is turned into text with the invariant culture.
        /// </summary>
        public string? GetStringProperty(string key, params string[]? customKeys)
        {
            if (key is not null && BuiltIn.TryGetValue(key, out var value))
                return value;

            if (customKeys is not null)
            {
                foreach (var customKey in customKeys)
                {
                    if (Custom.TryGetValue(customKey, out var customValue))
                        return Convert.ToString(customValue, CultureInfo.InvariantCulture);
                }
            }

            return null;
        }

        public DateTime? GetDateTimeProperty(string key, params string[]? customKeys)
        {
            // If a built-in value fails invariant-culture parsing, the lookup does not stop; the
            // custom keys are still tried. A custom hit counts only when the stored object is a
            // DateTime. AssumeUniversal treats a string without zone information as UTC.
            if (key is not null && BuiltIn.TryGetValue(key, out var value) && DateTime.TryParse(value, CultureInfo.InvariantCulture, DateTimeStyles.AssumeUniversal, out var d))
                return d;

            if (customKeys is not null)
            {
                foreach (var customKey in customKeys)
                {
                    if (Custom.TryGetValue(customKey, out var customValue) && customValue is DateTime dd)
                        return dd;
                }
            }

            return null;
        }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        IEnumerable<KeyValuePair<string, string>> IDocumentPaginatorProperties.BuiltIn
            => BuiltIn;

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        IEnumerable<KeyValuePair<string, object>> IDocumentPaginatorProperties.Custom
            => Custom;
    }
}
