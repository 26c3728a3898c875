/*
 * Maps string keys to embedded file specifications in a PDF name tree, converting between stored
 * dictionaries and PdfFileSpecification wrappers. A key may carry a portfolio folder prefix of the
 * form "<id>" before the file name. CreateKey builds that prefix, and GetPortfolioFolderIdFromKey
 * and RemovePortfolioFolderIdFromKey parse it back through one shared scanner. CreateUniqueKey
 * appends numbered suffixes until a key is unused, and VerifyValue rejects any entry that has no
 * embedded file.
 */
using System;
using System.Collections.Generic;
using System.Diagnostics.CodeAnalysis;
using System.Globalization;
using System.IO;
using RalsaLin.Pdf.Objects;
using RalsaLin.Pdf.Text;

namespace RalsaLin.Pdf {
    internal sealed class PdfEmbeddedFileSpecificationTree : PdfTree<PdfString, PdfFileSpecification> {
        [SuppressMessage("Potential Code Quality Issues", "RECS0029:Warns about property or indexer setters and event adders or removers that do not use the value parameter", Justification = "Base constructor.")]
        [SuppressMessage("Major Code Smell", "S3604:Member initializer values should not be redundant", Justification = "Base constructor.")]
        internal PdfEmbeddedFileSpecificationTree(IPdfDictionaryProvider dictionaryProvider) : base(dictionaryProvider) {
        }

        /// <summary>
        /// Stored values must be dictionaries; any other object type makes the cast throw
        /// InvalidCastException.
        /// </summary>
        private protected override PdfFileSpecification ConvertValue(PdfBasicObject value) => ((PdfDictionary)value).GetOrCreateAttachedObject<PdfFileSpecification>();

        private protected override PdfBasicObject ConvertBackValue(PdfFileSpecification value) => value.Dictionary;

        public KeyValuePair<PdfString, PdfFileSpecification> AddEmpty(string fileSpecificationName) {
            var value = PdfFileSpecification.Create(fileSpecificationName);
            // This must happen before Add, because VerifyValue rejects specifications whose
            // EmbeddedFile is null.
            value.SetEmbeddedFile();
            // The key has no folder prefix, so the entry is placed under folder id 0.
            var key = CreateKey(fileSpecificationName);
            Add(key, value);
            return new KeyValuePair<PdfString, PdfFileSpecification>(key, value);
        }

        public KeyValuePair<PdfString, PdfFileSpecification> Add(string filePath) {
            var value = PdfFileSpecification.CreateEmbedded(filePath, this, false, 0, out var key);
            Add(key, value);
            return new KeyValuePair<PdfString, PdfFileSpecification>(key, value);
        }

        private protected override void VerifyValue(PdfFileSpecification value) {
            base.VerifyValue(value);
            if (value.EmbeddedFile == null)
                throw new ArgumentException("PdfFileSpecification.EmbeddedFile property is null.", nameof(value));
        }

        internal bool TryGetKey(PdfFileSpecification value, out PdfString key) {
            foreach (var pair in this) {
                // Casting to object forces a reference comparison, so only the same instance
                // matches; the scan is linear and returns the first match.
                if ((object)pair.Value == (object)value) {
                    key = pair.Key;
                    return true;
                }
            }
            key = null;
            return false;
        }

        /// <summary>
        /// Folder id 0 means no prefix; for example, name "a.txt" with id 12 gives
        /// "&lt;12&gt;a.txt", stored as a UTF-16BE literal.
        /// </summary>
        internal static PdfString CreateKey(string name, int portfolioFolderId = 0) => PdfString.Create(portfolioFolderId == 0 ? name : "<" + portfolioFolderId.ToString(CultureInfo.InvariantCulture) + ">" + name, PdfEncoding.UTF16BE, PdfStringForm.Literal);

        internal string CreateUniqueKey(string name, bool isUrl, int portfolioFolderId, out PdfString key) {
            key = CreateKey(name, portfolioFolderId);
            if (ContainsKey(key)) {
                string nameWithoutExtension, extension;
                // A URL keeps its full text as the stem, so the counter goes at the very end
                // rather than before a dot.
                if (isUrl) {
                    nameWithoutExtension = name;
                    extension = string.Empty;
                } else {
                    nameWithoutExtension = Path.GetFileNameWithoutExtension(name);
                    extension = Path.GetExtension(name) ?? string.Empty;
                }
                int i = 0;
                // If "report.pdf" is taken, this tries "report_1.pdf", "report_2.pdf" and so on;
                // the returned name matches the final key.
                do {
                    i++;
                    name = nameWithoutExtension + "_" + i.ToString(CultureInfo.InvariantCulture) + extension;
                    key = CreateKey(name, portfolioFolderId);
                } while (ContainsKey(key));
            }
            return name;
        }

        internal static int GetPortfolioFolderIdFromKey(PdfString key) {
            var value = key.ToString();
            if (TryGetLastPortfolioFolderIdDigitPosition(value, out var index)) {
                // Digits are read right to left: for "<12>a.txt" the index is 2, giving 2*1 + 1*10
                // = 12.
                int result = 0, radix = 1, length = index;
                do {
                    result += (value[length] - '0') * radix;
                    --length;
                    radix *= 10;
                } while (length > 0); // Not >= 0 because value[0] is '<'.
                return result;
            }
            return 0;
        }

        internal static PdfString RemovePortfolioFolderIdFromKey(PdfString key) {
            var value = key.ToString();
            // Adding 2 to the index skips the last digit and the '>', so "<12>a.txt" becomes
            // "a.txt", re-encoded without a prefix; keys without a valid prefix are returned
            // unchanged.
            return TryGetLastPortfolioFolderIdDigitPosition(value, out var index) ? CreateKey(value.Substring(index + 2)) : key;
        }

        private static bool TryGetLastPortfolioFolderIdDigitPosition(string value, out int index) {
            int n = value.Length;
            if (n == 0 || value[0] != '<') {
                index = -1;
                return false;
            }
            int i = 1;
            while (i < n) {
                var c = value[i];
                if (c == '>')
                    break;
                if (c < '0' || c > '9') {
                    index = -1;
                    return false;
                }
                ++i;
            }
            // Rejects "<>" with no digits (i == 1) and a '<' prefix that is never closed by '>' (i
            // == n).
            if (i == 1 || i == n) {
                index = -1;
                return false;
            }
            // This is the position of the last digit, just before '>'.
            index = i - 1;
            return true;
        }
    }
}
