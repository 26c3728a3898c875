/*
 * Declares static string and file helpers, each marked NoInlining so the JIT keeps every call as
 * its own frame. As written, GetDecryptedHistoryString, GetDecryptedHistoryFileContent and
 * SetStringEncryptionState return null, and GetDecryptedHistoryFileNames returns a null array
 * rather than an empty one. The void methods return at once without touching the file system, so
 * callers must null-check every result.
 */
using System.Text;

namespace Torlavo.FonctionCommunes.Encryption
{
    public static class HistorizationEncryption
    {
        /// <summary>
        /// Built once and shared by all threads; the true argument makes GetPreamble return the
        /// UTF-8 byte order mark, so writers given this encoding prefix their output with it.
        /// </summary>
        private static readonly UTF8Encoding Utf8BomEncoding = new UTF8Encoding(true);

        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        public static string GetDecryptedHistoryString(string str)
        {
            return null;
        }

        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        public static string GetDecryptedHistoryFileContent(string fullFileName)
        {
            return null;
        }

        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        public static string[] GetDecryptedHistoryFileNames(string fullFileName)
        {
            return null;
        }

        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        public static void SetHistoryFileContent(string fullFileName, string content)
        {
        }

        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        public static void SetFileEncryptionState(this string fullFileName, bool enableEncryption)
        {
        }

        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        internal static string SetStringEncryptionState(this string str, bool enableEncryption)
        {
            return null;
        }

        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        private static void SetHiddenFileContent(string fullFileName, string content)
        {
        }
    }
}
