/*
 * Keeps drawing ids, the id attribute on docPr and cNvPr elements, unique across a document's
 * preserved inline content. Create scans each preserved inline the document returns and records
 * each numeric id with the inline that first used it. EnsureUniqueId then rewrites one inline's
 * content, and GetNextAvailableId hands out fresh ids. Both share the usedDrawingIds table and the
 * lastUsedDrawingId cursor, so ids issued later never collide with ids already recorded or issued.
 */
using RalsaLin.Office.Document.OpenXml.Preservation;
using System;
using System.Collections.Generic;
using System.Globalization;
using System.Text.RegularExpressions;

namespace RalsaLin.Office.Document.OpenXml.Drawing
{
    internal sealed class DrawingIdManager
    {
        private DrawingIdManager()
        {
        }

        public static DrawingIdManager Create(DocumentModel document)
        {
            var drawingIdManager = new DrawingIdManager();
            var preservedInlines = document.GetChildElements(true, ElementType.PreservedInline);

            foreach (PreservedInline preservedInline in preservedInlines)
            {
                drawingIdManager.AddPreservedDrawing(preservedInline);
            }

            return drawingIdManager;
        }

        public string EnsureUniqueId(PreservedInline preservedInline)
        {
            string preservedContent = GetPreservedContent(preservedInline);

            return DrawingIdRegex.Replace(
                preservedContent,
                match =>
                {
                    if (TryGetDrawingId(match, out int id))
                    {
                        // An id is kept only when this same inline was recorded as its owner; an
                        // id that is unknown or claimed by another inline goes to
                        // GetNextAvailableId, which keeps it if still free and otherwise picks a
                        // new one.
                        if (!this.usedDrawingIds.TryGetValue(id, out PreservedInline usedDrawingIdOwner) || !ReferenceEquals(preservedInline, usedDrawingIdOwner))
                        {
                            id = this.GetNextAvailableId(id, preservedInline);
                        }

                        // The attribute is rebuilt with a single space after the element name, so
                        // any other whitespace the regex matched is normalized.
                        return string.Format(CultureInfo.InvariantCulture, "{0} id=\"{1}\"", match.Groups["element"], id);
                    }

                    // Non-integer id values are left exactly as they were.
                    return match.Value;
                });
        }

        public int GetNextAvailableId()
        {
            return this.GetNextAvailableId(preservedInline: null);
        }

        private void AddPreservedDrawing(PreservedInline preservedInline)
        {
            MatchCollection matches = DrawingIdRegex.Matches(GetPreservedContent(preservedInline));
            foreach (Match match in matches)
            {
                // The first inline to use an id owns it; later duplicates are not recorded, so
                // EnsureUniqueId renumbers them.
                if (TryGetDrawingId(match, out int id) && !this.usedDrawingIds.ContainsKey(id))
                {
                    this.usedDrawingIds.Add(id, preservedInline);
                }
            }
        }

        private static string GetPreservedContent(PreservedInline preservedInline)
        {
            var preservedInlineContent = preservedInline.Tag as PreservedInlineContent;

            return preservedInlineContent == null ? string.Empty : preservedInlineContent.Content ?? string.Empty;
        }

        private static bool TryGetDrawingId(Match match, out int id)
        {
            id = -1;

            return match.Success &&
                   int.TryParse(match.Groups["id"].Value, NumberStyles.Integer, CultureInfo.InvariantCulture, out id);
        }

        private int GetNextAvailableId(int proposedId, PreservedInline preservedInline)
        {
            if (this.usedDrawingIds.ContainsKey(proposedId))
            {
                return this.GetNextAvailableId(preservedInline);
            }

            this.usedDrawingIds.Add(proposedId, preservedInline);
            return proposedId;
        }

        private int GetNextAvailableId(PreservedInline preservedInline)
        {
            // The cursor starts at 1 and only moves forward: with ids 1, 2 and 5 used, it stops at
            // 3, reserves 3 and returns it, and the next call returns 4.
            while (this.usedDrawingIds.ContainsKey(this.lastUsedDrawingId))
            {
                this.lastUsedDrawingId++;
            }

            this.usedDrawingIds.Add(this.lastUsedDrawingId, preservedInline);

            return this.lastUsedDrawingId;
        }

        private static readonly Regex DrawingIdRegex = new Regex(
            "(?<element>(docPr|cNvPr))\\s+id=\"(?<id>[^\"]*)\"",
            RegexOptions.CultureInvariant | RegexOptions.Compiled);

        private readonly IDictionary<int, PreservedInline> usedDrawingIds = new Dictionary<int, PreservedInline>();
        private int lastUsedDrawingId = 1;
    }
}
