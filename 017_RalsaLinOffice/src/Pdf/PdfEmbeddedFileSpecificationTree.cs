/*
 * Maps PDF string keys to file specifications whose dictionaries carry an embedded file,
 * converting stored dictionaries to attached PdfFileSpecification objects and back. A key may
 * start with "<n>" to encode a portfolio folder id. CreateKey builds that form, and the static
 * helpers parse it back out. CreateUniqueKey appends "_1", "_2" and so on until the key is not yet
 * present. VerifyValue rejects any value whose EmbeddedFile is null.
 */
using System;
using System.Collections.Generic;
using System.Globalization;
using System.IO;
using RalsaLin.Office.Pdf.Objects;
using RalsaLin.Office.Pdf.Text;

namespace RalsaLin.Office.Pdf
{
    // 7.11.4
    internal sealed class PdfEmbeddedFileSpecificationTree : PdfTree<PdfString, PdfFileSpecification>
    {
        internal PdfEmbeddedFileSpecificationTree(IPdfDictionaryProvider dictionaryProvider)
            : base(dictionaryProvider)
        {
        }

        /// <summary>
        /// The stored value must be a dictionary; any other object type makes this cast throw
        /// InvalidCastException.
        /// </summary>
        private protected override PdfFileSpecification ConvertValue(PdfBasicObject value)
            => ((PdfDictionary)value).GetOrCreateAttachedObject<PdfFileSpecification>();

        private protected override PdfBasicObject ConvertBackValue(PdfFileSpecification value)
            => value.Dictionary;

        /// <summary>
        /// Unlike CreateUniqueKey, the name is used as given, so a name already in the tree
        /// produces a key equal to an existing one.
        /// </summary>
        public KeyValuePair<PdfString, PdfFileSpecification> AddEmpty(string fileSpecificationName)
        {
            var fs = PdfFileSpecification.Create(fileSpecificationName);
            fs.SetEmbeddedFile();
            // we don't add the PortfolioFolderId here, because when adding non-embedded entries, 
            // the embedded entries will always have a folder id of 0.
            var key = CreateKey(fileSpecificationName);
            Add(key, fs);
            return new KeyValuePair<PdfString, PdfFileSpecification>(key, fs);
        }

        public KeyValuePair<PdfString, PdfFileSpecification> Add(string filePath)
        {
            var fs = PdfFileSpecification.CreateEmbedded(filePath, this, false, 0, out var key);
            Add(key, fs);
            return new KeyValuePair<PdfString, PdfFileSpecification>(key, fs);
        }

        private protected override void VerifyValue(PdfFileSpecification value)
        {
            base.VerifyValue(value);
            if (value.EmbeddedFile == null)
                throw new ArgumentException("PdfFileSpecification.EmbeddedFile property is null.", nameof(value));
        }

        /// <summary>
        /// Linear scan that compares by reference, so an equal but distinct PdfFileSpecification is
        /// not found. The cost grows with the number of entries.
        /// </summary>
        internal bool TryGetKey(PdfFileSpecification value, out PdfString key)
        {
            foreach (var entry in this)
                if (ReferenceEquals(entry.Value, value))
                {
                    key = entry.Key;
                    return true;
                }
            key = null;
            return false;
        }

        /// <summary>
        /// With name "a.pdf", id 3 gives "&lt;3&gt;a.pdf" and id 0 gives "a.pdf". A negative id
        /// gives "&lt;-2&gt;a.pdf", which TryGetLastPortfolioFolderIdDigitPosition does not accept
        /// because '-' is not a digit.
        /// </summary>
        internal static PdfString CreateKey(string name, int portfolioFolderId = 0)
            => PdfString.Create(
                portfolioFolderId == 0 ? name : $"<{portfolioFolderId.ToString(CultureInfo.InvariantCulture)}>{name}",
                PdfEncoding.UTF16BE,
                PdfStringForm.Literal);

        /// <summary>
        /// Returns the possibly renamed name and sets key to match it. If "doc.pdf" is taken,
        /// "doc_1.pdf" is tried, then "doc_2.pdf", until a free key is found. For URLs the suffix
        /// goes at the very end, as in "site/a.pdf_1".
        /// </summary>
        internal string CreateUniqueKey(string name, bool isUrl, int portfolioFolderId, out PdfString key)
        {
            key = CreateKey(name, portfolioFolderId);
            if (ContainsKey(key))
            {
                string tempName;
                string tempext;
                if (isUrl == true) // if the filename is a url we dont want to change the extension. Instead we simply append _N
                {
                    tempName = name;
                    tempext = string.Empty;
                }
                else
                {
                    // GetFileNameWithoutExtension drops any directory part, so a renamed name with
                    // a path loses that path.
                    tempName = Path.GetFileNameWithoutExtension(name);
                    tempext = Path.GetExtension(name) ?? string.Empty;
                }

                var i = 0;
                do
                {
                    i++;
                    name = tempName + "_" + i.ToString(CultureInfo.InvariantCulture) + tempext;
                    key = CreateKey(name, portfolioFolderId);
                } while (ContainsKey(key));
            }
            return name;
        }

        /// <summary>
        /// For "&lt;12&gt;x" the index is 2. The loop reads '2' and then '1' from right to left: id
        /// = 2*1 + 1*10 = 12. It stops before position 0, so '&lt;' is never read. Keys without a
        /// valid prefix yield 0.
        /// </summary>
        internal static int GetPortfolioFolderIdFromKey(PdfString key)
        {
            var value = key.ToString();
            if (TryGetLastPortfolioFolderIdDigitPosition(value, out var index))
            {
                // if the result from TryGetLastPortfolioFolderIdDigitPosition() is true, then we can assume the 
                // format of the value to be: <n>name, where n is 0 or greater.
                var id = 0;
                var factor = 1;
                for (var i = index; i > 0; i--)
                {
                    id += (value[i] - '0') * factor;
                    factor *= 10;
                }
                return id;
            }
            return 0;
        }

        /// <summary>
        /// For "&lt;12&gt;x" the index is 2, so Substring(4) gives "x", which becomes a new key
        /// without a prefix. A key without a valid prefix is returned as the same instance.
        /// </summary>
        internal static PdfString RemovePortfolioFolderIdFromKey(PdfString key)
        {
            var value = key.ToString();
            if (!TryGetLastPortfolioFolderIdDigitPosition(value, out var index))
                return key;

            // if the result from TryGetLastPortfolioFolderIdDigitPosition() is true, then we can assume the 
            // format of the value to be: <n>name, where n is 0 or greater.
            return CreateKey(value.Substring(index + 2)); // index is the last digit - we also want to skip the following '>'
        }

        /// <summary>
        /// Accepts only '&lt;', one or more digits and then '&gt;', and reports the position of the
        /// last digit. "&lt;&gt;x" fails because i stays 1, "&lt;12" fails because no '&gt;' is
        /// found, and "&lt;1a&gt;" fails on 'a'. "&lt;12&gt;" passes with an empty name.
        /// </summary>
        private static bool TryGetLastPortfolioFolderIdDigitPosition(string value, out int index)
        {
            var valueLength = value.Length;
            if (valueLength is 0 || value[0] != '<')
            {
                index = -1;
                return false;
            }

            var i = 1;
            for (; i < valueLength; i++)
            {
                var ch = value[i];
                if (ch == '>')
                    break;
                if (ch < '0' || ch > '9')
                {
                    index = -1;
                    return false;
                }
            }

            if (i == 1 || i == valueLength)
            {
                index = -1;
                return false;
            }

            index = i - 1;
            return true;
        }
    }
}
