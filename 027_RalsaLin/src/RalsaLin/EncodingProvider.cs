/*
 * Resolves a text encoding by name, retrying with normalized spellings when the runtime rejects
 * the name as given.
 */
using System;
using System.Globalization;
using System.Text;

namespace RalsaLin
{
    [System.Diagnostics.CodeAnalysis.SuppressMessage("カルチャに固有でない文字列の大文字と小文字を区別しない操作", "CA1305:カルチャに固有でない文字列の大文字と小文字を区別しない操作")]
    internal static class EncodingProvider
    {
        /// <summary>
        /// On ArgumentException, spaces are removed and the name is rewritten. "cp 932" becomes
        /// code page 932, "utf8" becomes "utf-8" and "iso8859-1" becomes "iso-8859-1". Names that
        /// already have a hyphen after the prefix are only lowercased.
        /// </summary>
        public static Encoding GetEncoding(string name, bool catchException = true)
        {
            try
            {
                return Encoding.GetEncoding(name);
            }
            catch (ArgumentException)
            {
                if (!catchException)
                {
                    throw;
                }
                else
                {
                    name = name.Replace(" ", string.Empty);
                    if (name.StartsWith("cp", StringComparison.OrdinalIgnoreCase) &&
                        int.TryParse(name[2..], NumberStyles.Integer, CultureInfo.InvariantCulture, out var codepage))
                    {
                        // Math.Abs makes "cp-1252", which parses as -1252, resolve to code page
                        // 1252. Exceptions from this call are not caught.
                        return Encoding.GetEncoding(Math.Abs(codepage));
                    }
                    else if (name.StartsWith("utf", StringComparison.OrdinalIgnoreCase))
                    {
                        return Encoding.GetEncoding(name[3] == '-' ? name.ToLowerInvariant() : "utf-" + name[3..]);
                    }
                    else if (name.StartsWith("iso", StringComparison.OrdinalIgnoreCase))
                    {
                        return Encoding.GetEncoding(name[3] == '-' ? name.ToLowerInvariant() : "iso-" + name[3..]);
                    }
                    else
                    {
                        // The recursive call passes false, so there is at most one retry, and its
                        // ArgumentException propagates to the caller.
                        return GetEncoding(name, false);
                    }
                }
            }
        }
    }
}
