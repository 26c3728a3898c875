/*
 * Assigns drawing ids so that no two preserved drawings in a document write the same id. Create
 * collects the document's preserved inlines and scans their stored XML for id attributes,
 * recording which inline first claims each id and the highest id seen. When content is written,
 * EnsureUniqueId rewrites each id attribute: an id that is unclaimed or owned by the same inline
 * stays, while one owned by another inline becomes a fresh id above the highest seen. The
 * parameterless GetNextAvailableId hands out fresh ids for new drawings. Create must run before
 * either, because the registry starts empty.
 */
namespace RalsaLin.Office.Document.OpenXml.Drawing
{
    using System.Collections.Generic;
    using System.Runtime.CompilerServices;
    using System.Text.RegularExpressions;

    internal sealed class DrawingIdManager
    {
        /// <summary>
        /// Matches one whitespace character, then id=, a single or double quote, a run of digits
        /// and a closing quote, for example ` id="12"`; TryGetDrawingId relies on this fixed
        /// five-character prefix and one-character suffix.
        /// </summary>
        private static readonly Regex DrawingIdRegex = new Regex(@"\sid=['""](\d+)['""]",
            RegexOptions.CultureInvariant | RegexOptions.Compiled);

        #region Private Fields

        /// <summary>
        /// Maps each claimed id to the inline that owns it; ids issued by the parameterless
        /// GetNextAvailableId are stored with a null owner, so they count as taken for every
        /// inline.
        /// </summary>
        private readonly IDictionary<int, PreservedInline> usedDrawingIds;

        #endregion

        /// <summary>
        /// Highest id recorded or issued so far. Every place that adds a key to usedDrawingIds also
        /// raises this value to at least that key, so lastUsedDrawingId + 1 is never already a key
        /// and Dictionary.Add on it does not throw.
        /// </summary>
        private int lastUsedDrawingId;

        #region Constructors

        [MethodImpl(MethodImplOptions.NoInlining)]
        private DrawingIdManager()
        {
            this.usedDrawingIds = new Dictionary<int, PreservedInline>();
        }

        #endregion

        #region Instance Interface

        [MethodImpl(MethodImplOptions.NoInlining)]
        public static DrawingIdManager Create(DocumentModel document)
        {
            // Inlines are registered in the order the collector yields them, and that order
            // decides which of two inlines sharing an id counts as its owner.
            var preservedInlines = new ExtraBodyCollector().Collect(document);

            var idManager = new DrawingIdManager();

            foreach (var preservedInline in preservedInlines)
            {
                idManager.AddPreservedDrawing(preservedInline);
            }

            return idManager;
        }

        /// <summary>
        /// Ensures the specified preserved inline does not use a duplicate ID.
        /// </summary>
        /// <param name="preservedInline">The preserved inline.</param>
        [MethodImpl(MethodImplOptions.NoInlining)]
        public string EnsureUniqueId(PreservedInline preservedInline)
        {
            // Returns the rewritten content as a new string; the inline's stored preservation data
            // is not reassigned here.
            var content = DrawingIdManager.GetPreservedContent(preservedInline);

            return DrawingIdManager.DrawingIdRegex.Replace(content, match =>
                {
                    int id;

                    // Digit runs too large for an int fail to parse, and their match is returned
                    // exactly as found.
                    if (!DrawingIdManager.TryGetDrawingId(match, out id))
                    {
                        return match.Value;
                    }

                    // Example: inlines A and B both carry id 3 and the largest id in the document
                    // is 7. Create gives 3 to A and sets the last id to 7; here A keeps 3, while B
                    // receives 8, which is then recorded as B's.
                    var newId = this.GetNextAvailableId(id, preservedInline);

                    // Even a kept id is written in this normalized form with a single space and
                    // double quotes, so ` id='3'` becomes ` id="3"`.
                    return " id=\"" + newId + '"';
                });
        }

        /// <summary>
        /// Gets the next available id in sequence.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        public int GetNextAvailableId()
        {
            // The id is reserved with a null owner, so a later EnsureUniqueId call treats it as
            // belonging to another drawing.
            var next = this.lastUsedDrawingId + 1;

            this.usedDrawingIds.Add(next, null);
            this.lastUsedDrawingId = next;

            return next;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        private void AddPreservedDrawing(PreservedInline preservedInline)
        {
            var content = DrawingIdManager.GetPreservedContent(preservedInline);

            // Regex.Replace serves only to visit every match; the callback records ids and the
            // string Replace returns is discarded.
            DrawingIdManager.DrawingIdRegex.Replace(content, match =>
                {
                    int id;

                    if (!DrawingIdManager.TryGetDrawingId(match, out id))
                    {
                        return match.Value;
                    }

                    // The first drawing that carries an id owns it; a later drawing with the same
                    // id is given a new id when its content is written.
                    if (!this.usedDrawingIds.ContainsKey(id))
                    {
                        this.usedDrawingIds.Add(id, preservedInline);
                    }

                    if (id > this.lastUsedDrawingId)
                    {
                        this.lastUsedDrawingId = id;
                    }

                    return null;
                });
        }

        /// <summary>
        /// Stored preservation data is either a PreservedOpenXmlFragment, whose Xml is used, or the
        /// XML string itself; any other type makes the cast throw InvalidCastException.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        private static string GetPreservedContent(PreservedInline preservedInline)
        {
            var o = preservedInline.PreservationData;
            var data = o as PreservedOpenXmlFragment;

            return data != null ? data.Xml : (string)o;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        private static bool TryGetDrawingId(Match match, out int id)
        {
            var value = match.Value;

            const int Start = 5; // length of ' id="'
            // Example: for ` id="42"` (length 8) the substring starts at 5 and takes 8 - 5 - 1 = 2
            // characters, giving "42".
            var length = value.Length - Start - 1;
            var s = value.Substring(Start, length);

            return int.TryParse(s, out id);
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        private int GetNextAvailableId(int proposedId, PreservedInline preservedInline)
        {
            PreservedInline inline;

            // Keeps the proposed id when no inline has claimed it or when the caller's inline is
            // its owner, and otherwise allocates a new one; an unclaimed id is returned without
            // being recorded.
            return !this.usedDrawingIds.TryGetValue(proposedId, out inline) || inline == preservedInline
                ? proposedId
                : this.GetNextAvailableId(preservedInline);
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        private int GetNextAvailableId(PreservedInline preservedInline)
        {
            // Searches upward from just past the highest id. The loop skips candidates owned by
            // other inlines, though the invariant on lastUsedDrawingId already makes the first
            // candidate free.
            var first = this.lastUsedDrawingId + 1;
            var candidate = first;

            PreservedInline inline;

            while (this.usedDrawingIds.TryGetValue(candidate, out inline) && inline != preservedInline)
            {
                ++candidate;
            }

            // The new id is recorded as owned by this inline, so rewriting the same inline again
            // keeps it.
            this.usedDrawingIds.Add(candidate, preservedInline);
            this.lastUsedDrawingId = candidate;

            return candidate;
        }

        #endregion
    }
}
