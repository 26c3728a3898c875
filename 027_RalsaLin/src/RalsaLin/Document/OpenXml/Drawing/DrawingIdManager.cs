/*
 * Keeps drawing IDs in preserved inline content unique across a document. Create scans every
 * preserved inline in the document and records the first inline that claims each docPr or cNvPr
 * id. EnsureUniqueId later rewrites one inline's ids: it keeps the ids that inline owns and
 * replaces the rest with free numbers, which are then recorded too. Both paths share the used-id
 * dictionary and the lastUsedDrawingId counter. Entries are only ever added, so an id handed out
 * once is not handed out again by this instance.
 */
using System.Collections.Generic;
using System.Globalization;
using System.Text.RegularExpressions;
using RalsaLin.Document.OpenXml.Preservation;

namespace RalsaLin.Document.OpenXml.Drawing
{
    internal sealed class DrawingIdManager
    {
        /// <summary>
        /// Matches `docPr id="…"` or `cNvPr id="…"` with any whitespace before id, capturing the
        /// element name and the raw id text, which may be empty or non-numeric.
        /// </summary>
        private static readonly Regex DrawingIdRegex =
            new Regex("(?<element>(docPr|cNvPr))\\s+id=\"(?<id>[^\"]*)\"", RegexOptions.CultureInvariant | RegexOptions.Compiled);
        private readonly IDictionary<int, PreservedInline> usedDrawingIds =
            new Dictionary<int, PreservedInline>();
        /// <summary>
        /// Only increases, so each search for a free id resumes where the last one stopped.
        /// </summary>
        private int lastUsedDrawingId = 1;

        private DrawingIdManager() { }

        public static DrawingIdManager Create(DocumentModel document)
        {
            var res = new DrawingIdManager();

            foreach (PreservedInline preservedInline in document.GetChildElements(true, ElementType.PreservedInline))
            {
                res.AddPreservedDrawing(preservedInline);
            }

            return res;
        }

        public string EnsureUniqueId(PreservedInline preservedInline)
        {
            return DrawingIdRegex.Replace(GetPreservedContent(preservedInline),
                match =>
                {
                    int currentId;
                    if (TryGetDrawingId(match, out currentId))
                    {
                        PreservedInline foundElement;
                        // An id is kept only when this same inline registered it. An id that is
                        // unregistered or owned by another inline goes to GetNextAvailableId,
                        // which still keeps it if it is free, e.g. an unregistered 7 stays 7.
                        if (!usedDrawingIds.TryGetValue(currentId, out foundElement) || (preservedInline != foundElement))
                        {
                            currentId = GetNextAvailableId(currentId, preservedInline);
                        }

                        // Rebuilds the attribute with a single space, so any other whitespace
                        // between element and id is normalised.
                        return string.Format(CultureInfo.InvariantCulture,
                            "{0} id=\"{1}\"", match.Groups["element"], currentId);
                    }

                    // Ids that don't parse as integers are left exactly as found.
                    return match.Value;
                });
        }

        public int GetNextAvailableId()
        {
            return GetNextAvailableId(null);
        }

        private void AddPreservedDrawing(PreservedInline preservedInline)
        {
            var matches = DrawingIdRegex.Matches(GetPreservedContent(preservedInline));

            foreach (Match match in matches)
            {
                int currentId;
                // On a duplicate id the first inline scanned keeps ownership, so EnsureUniqueId
                // renumbers the later ones.
                if (TryGetDrawingId(match, out currentId) && !usedDrawingIds.ContainsKey(currentId))
                {
                    // store the used ID with the preserved content.
                    usedDrawingIds.Add(currentId, preservedInline);
                }
            }
        }

        private static string GetPreservedContent(PreservedInline preservedInline)
        {
            var preservedInlineContent = preservedInline.Tag as PreservedInlineContent;
            if (preservedInlineContent == null)
            {
                // Inlines without a PreservedInlineContent tag yield no matches and so claim no
                // ids.
                return string.Empty;
            }

            return preservedInlineContent.Content ?? string.Empty;
        }

        private static bool TryGetDrawingId(Match match, out int id)
        {
            id = -1;

            // Empty, signed-garbage or out-of-range ids fail TryParse and are treated as absent.
            return match.Success && int.TryParse(match.Groups["id"].Value, NumberStyles.Integer, CultureInfo.InvariantCulture, out id);
        }

        private int GetNextAvailableId(int proposedId, PreservedInline preservedInline)
        {
            // E.g. proposed 5 already used by another inline: falls through to the counter scan
            // instead of trying 6.
            if (usedDrawingIds.ContainsKey(proposedId))
            {
                // the proposed ID is already used - get the next free ID without checking for proposedId again
                return GetNextAvailableId(preservedInline);
            }

            usedDrawingIds.Add(proposedId, preservedInline);

            return proposedId;
        }

        private int GetNextAvailableId(PreservedInline preservedInline)
        {
            // Linear scan upward: with 1, 2 and 4 used and the counter at 1, this returns 3; the
            // next call then skips 3 and 4 and returns 5.
            while (usedDrawingIds.ContainsKey(lastUsedDrawingId))
            {
                lastUsedDrawingId++;
            }

            usedDrawingIds.Add(lastUsedDrawingId, preservedInline);

            return lastUsedDrawingId;
        }
    }
}
