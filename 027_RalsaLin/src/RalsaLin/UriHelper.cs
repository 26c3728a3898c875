/*
 * String helpers for file paths and URIs: they build and escape Uri values, tell file and web
 * addresses apart by prefix, and pull the file name, the query string and its name-value pairs out
 * of a path with plain index searches.
 */
using System;
using System.Collections.Generic;
using System.Diagnostics.CodeAnalysis;

namespace RalsaLin
{
    internal static class UriHelper
    {
        private static readonly char[] queryStringSeparators = new[] { '&' };
        private static readonly char[] pathSeparators = new[] { '/', '\\' };

        public static Uri CreateFileUri(string path)
        {
            if (path == "/")
            {
                path = "file:///";
            }

            return new Uri(path);
        }

        public static string EscapeString(string stringToEscape) => Uri.EscapeUriString(stringToEscape);

        public static string UnescapeString(string stringToUnescape) => Uri.UnescapeDataString(stringToUnescape);

        public static string GetLocalUnescapedPath(string uriString)
        {
            Uri uri;
            // Null when the text is not an absolute URI; the fragment is appended because
            // LocalPath leaves it out, so text after a '#' is kept.
            return !Uri.TryCreate(uriString, UriKind.Absolute, out uri) ? null : UnescapeString(uri.LocalPath + uri.Fragment);
        }

        public static string GetEscapedUriFromLocalPath(string localPath)
        {
            Uri uri;
            return !Uri.TryCreate(localPath, UriKind.RelativeOrAbsolute, out uri) ? null : EscapeString(uri.ToString());
        }

        public static bool IsFile(string uriPath) => uriPath.StartsWith("file:///", StringComparison.Ordinal);

        public static bool IsUrl(string uriPath) => (uriPath.StartsWith("http://", StringComparison.Ordinal) || uriPath.StartsWith("https://", StringComparison.Ordinal));

        /// <summary>
        /// Looks for a dot only in the last five characters: "a/report.pdf" checks "t.pdf" and is
        /// true; shorter strings are checked whole.
        /// </summary>
        public static bool HasExtension(string uriPath) => (uriPath.Substring(Math.Max(0, uriPath.Length - 5)).Contains("."));

        public static string GetFileName(string uriPath)
        {
            int lastSeparator = uriPath.LastIndexOfAny(pathSeparators);
            // Null when there is no separator or the path ends with one: "a\b.txt" gives "b.txt",
            // while "a/" and "b.txt" give null.
            return (0 <= lastSeparator && lastSeparator < uriPath.Length - 1) ? uriPath.Substring(lastSeparator + 1) : null;
        }

        public static string GetQueryString(string uriPath)
        {
            int queryStringStart = uriPath.IndexOf('?');
            // Everything after the first '?', including any fragment; null when there is no '?' or
            // nothing follows it.
            return (0 <= queryStringStart && queryStringStart < uriPath.Length - 1) ? uriPath.Substring(queryStringStart + 1) : null;
        }

        public static IEnumerable<KeyValuePair<string, string>> ParseQueryString(string uriPath)
        {
            string query = GetQueryString(uriPath);
            if (query == null)
            {
                yield break;
            }

            string[] queryNameValuePairs = query.Split(queryStringSeparators, StringSplitOptions.RemoveEmptyEntries);
            for (int i = 0; i < queryNameValuePairs.Length; i++)
            {
                string queryNameValue = queryNameValuePairs[i];
                var indexOfEqualSign = queryNameValue.IndexOf('=');
                // Entries without '=' or with an empty value are skipped; the split is at the
                // first '=', so "a=b=c" yields key "a" and value "b=c", and nothing is unescaped.
                if (indexOfEqualSign < 0 || indexOfEqualSign == queryNameValue.Length - 1)
                {
                    continue;
                }
                yield return new KeyValuePair<string, string>(queryNameValue.Substring(0, indexOfEqualSign), queryNameValue.Substring(indexOfEqualSign + 1));
            }
        }
    }
}
