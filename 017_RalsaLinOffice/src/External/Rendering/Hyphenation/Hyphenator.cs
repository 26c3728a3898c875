/*
 * Gathers the run of neighbouring leaf elements that form one word, asks a culture-specific
 * hyphenation dictionary for break points, and inserts soft hyphen Text elements into the document
 * where no hyphen is already nearby. HasBreakingHyphens drives the work: each leaf's
 * AppendWordPart calls back into AppendText, AppendNumericField or AppendDrawingObject, which fill
 * wordBuilder and wordElements while the renderer field is set. Dictionaries are cached per
 * culture, and automatic hyphenation runs only when a selector was given. The method then reports
 * whether the gathered word, with any inserted soft hyphens, holds a hyphen that allows a line
 * break.
 */
using System;
using System.Collections.Generic;
using System.Globalization;
using System.Linq;
using System.Text;
using RalsaLin.Office;
using System.Text.RegularExpressions;
using External.Rendering.DocumentObjectModel;
using External.Rendering.DocumentObjectModel.Fields;
using External.Rendering.DocumentObjectModel.Shapes;

namespace External.Rendering.Hyphenation
{
    internal sealed class Hyphenator
    {
        private const string softHyphen = "\u00AD";

        /// <summary>
        /// Used to strip existing hyphens from the gathered word before the dictionary sees it,
        /// while recording where each one stood.
        /// </summary>
        private static readonly Regex hyphenRegex = RegexHelper.Create("[-|\u00AD|‑]");
        /// <summary>
        /// Only these two allow a line break; the non-breaking hyphen in hyphens blocks new break
        /// points next to it but does not make HasBreakingHyphens return true.
        /// </summary>
        private static readonly char[] breakingHyphens = { '-', '\u00AD' };
        private static readonly char[] hyphens = { '-', '\u00AD', '‑' };

        /// <summary>
        /// When the selector is null, the cache and both index lists stay null; they are touched
        /// only under AutoHyphenation.
        /// </summary>
        private readonly Func<CultureInfo, IHyphenationDictionary> dictionarySelector;
        private readonly Dictionary<CultureInfo, IHyphenationDictionary> dictionaryCache;
        private readonly List<int> hyphenationIndexes;
        private readonly List<int> existingHyphenIndexes;
        private readonly StringBuilder wordBuilder = new StringBuilder();
        /// <summary>
        /// Each pair holds the wordBuilder offset at which a Text's content starts, so an index in
        /// the word can be mapped back to the Text element to split.
        /// </summary>
        private readonly List<KeyValuePair<int, Text>> wordElements = new List<KeyValuePair<int, Text>>();
        private readonly bool hyphenateCaps;
        /// <summary>
        /// Set only while the gathering loop runs, because the Append callbacks use it to test for
        /// blanks and to read field values.
        /// </summary>
        private ParagraphRenderer renderer;
        /// <summary>
        /// Null when no part came from a FormattedText or when the parts disagree, which leaves the
        /// word without automatic hyphenation.
        /// </summary>
        private CultureInfo language;

        public double ConsecutiveHyphensLimit { get; }

        public Hyphenator(Func<CultureInfo, IHyphenationDictionary> hyphenationDictionarySelector, int consecutiveHyphensLimit, double hyphenationZone, bool hyphenateCaps)
        {
            this.dictionarySelector = hyphenationDictionarySelector;
            if (this.dictionarySelector != null)
            {
                this.dictionaryCache = new Dictionary<CultureInfo, IHyphenationDictionary>();
                this.hyphenationIndexes = new List<int>();
                this.existingHyphenIndexes = new List<int>();
            }

            this.ConsecutiveHyphensLimit = consecutiveHyphensLimit;
            this.HyphenationZone = hyphenationZone;
            this.hyphenateCaps = hyphenateCaps;
        }
        public double HyphenationZone { get; }

        /// <summary>
        /// Leaves the selector null, so automatic hyphenation is off, the collections are never
        /// created and ConsecutiveHyphensLimit is 0.
        /// </summary>
        public Hyphenator()
        {
            // https://support.microsoft.com/en-us/office/how-automatic-hyphenation-works-139b3f83-f591-43db-895c-9eb2c4196c6c
            this.HyphenationZone = 0.25 * 72; // (default 0.25 inches in points.)
        }

        private bool AutoHyphenation => this.dictionarySelector != null;

        public bool HasBreakingHyphens(
            ParagraphElementLeaf element,
            ParagraphRenderer renderer,
            bool suppressAutoHyphens)
        {
            // Clears the per-word buffers, since one instance is reused for every word.
            this.renderer = renderer;
            this.wordBuilder.Length = 0;
            this.wordElements.Clear();
            // Each leaf's AppendWordPart calls back into the Append methods below; the first leaf
            // that returns false, or running out of leaves, ends the word.
            for (this.language = null; element != null && element.AppendWordPart(this); element = element.GetNextLeaf())
            {
                // Append
            }

            this.renderer = null;

            if (AutoHyphenation && !suppressAutoHyphens)
            {
                // Match indexes refer to the unstripped string, so existingHyphenIndexes end up
                // holding the ascending wordBuilder positions of the removed hyphens.
                this.existingHyphenIndexes.Clear();
                string word = this.wordBuilder.ToString();
                word = hyphenRegex.Replace(word, match =>
                {
                    this.existingHyphenIndexes.Add(match.Index);
                    return string.Empty;
                });
                IHyphenationDictionary dictionary = GetDictionary(this.language);
                // Without hyphenateCaps set, a word with no lowercase letter is not hyphenated.
                if (dictionary != null && (this.hyphenateCaps || word.Any(char.IsLower)))
                {
                    if (this.wordElements.Count > 0)
                    {
                        this.hyphenationIndexes.Clear();
                        // The dictionary works on the stripped word, and UpdateHyphenationIndexes
                        // then shifts its results into wordBuilder positions.
                        dictionary.Hyphenate(word, this.hyphenationIndexes);

                        UpdateHyphenationIndexes(this.hyphenationIndexes, this.existingHyphenIndexes);

                        // Working from the last break point backward keeps the smaller wordBuilder
                        // indexes and wordElements offsets valid after each insertion, and the
                        // element cursor only ever moves backward.
                        int i = this.wordElements.Count - 1;
                        KeyValuePair<int, Text> pair = this.wordElements[i];
                        for (int j = this.hyphenationIndexes.Count - 1; j >= 0; j--)
                        {
                            int index = this.hyphenationIndexes[j];
                            // Break points that already sit next to a hyphen are left alone.
                            if (!HasHyphenationAtIndex(index))
                            {
                                this.wordBuilder.Insert(index, softHyphen[0]);

                                // Steps back to the Text whose start offset is at or before the
                                // index.
                                while (index < pair.Key && i > 0)
                                {
                                    i--;
                                    pair = this.wordElements[i];
                                }

                                int indexInText = index - pair.Key;
                                Text text = pair.Value;
                                // An index outside this Text's content, such as one that falls in
                                // numeric field text with no entry, changes only wordBuilder.
                                if (indexInText >= 0 && indexInText < text.Content.Length)
                                {
                                    InsertSoftHyphen(text, indexInText);
                                }
                            }
                        }
                    }
                }
            }

            // Inserted soft hyphens are part of wordBuilder, so a word that received any new break
            // point returns true.
            string result = this.wordBuilder.ToString();
            return result.IndexOfAny(breakingHyphens) >= 0;
        }

        /// <summary>
        /// Adds one to every dictionary index, then one more for each removed hyphen at or before
        /// it. Example: dictionary [1, 4] with a hyphen removed at 3 becomes [2, 5]; 5 is at or
        /// after 3, so it becomes 6, giving [2, 6].
        /// </summary>
        private static void UpdateHyphenationIndexes(List<int> hyphenationIndexes, List<int> existingHyphenIndexes)
        {
            for (int i = 0; i < hyphenationIndexes.Count; i++)
            {
                hyphenationIndexes[i]++;
            }

            int j = 0;
            for (int i = 0; i < existingHyphenIndexes.Count; i++)
            {
                int existingHypenIndex = existingHyphenIndexes[i];
                UpdateHyphenationIndexes(hyphenationIndexes, existingHypenIndex, ref j);
            }
        }

        /// <summary>
        /// Each call starts at the last position found below an earlier hyphen and skips the
        /// entries before it.
        /// </summary>
        private static void UpdateHyphenationIndexes(
            List<int> hyphenationIndexes,
            int existingHyphenIndex,
            ref int nextHyphenationIndexStartPosition)
        {
            for (int i = nextHyphenationIndexStartPosition; i < hyphenationIndexes.Count; i++)
            {
                int currentValue = hyphenationIndexes[i];
                if (currentValue >= existingHyphenIndex)
                {
                    hyphenationIndexes[i] = currentValue + 1;
                }
                else
                {
                    nextHyphenationIndexStartPosition = i;
                }
            }
        }

        /// <summary>
        /// A null language yields no dictionary. The selector's result is cached even when it is
        /// null, so the selector runs once per culture.
        /// </summary>
        private IHyphenationDictionary GetDictionary(CultureInfo language)
        {
            if (language == null)
            {
                return null;
            }

            if (!this.dictionaryCache.TryGetValue(language, out IHyphenationDictionary dict))
            {
                this.dictionaryCache.Add(language, dict = this.dictionarySelector(language));
            }

            return dict;
        }

        /// <summary>
        /// Checks the character at index and its neighbours: the left one only when index is above
        /// 1, and the right one only when at least two characters follow index.
        /// </summary>
        private bool HasHyphenationAtIndex(int index)
        {
            if (Array.IndexOf(hyphens, this.wordBuilder[index]) >= 0)
            {
                return true;
            }

            if (index > 1 && Array.IndexOf(hyphens, this.wordBuilder[index - 1]) >= 0)
            {
                return true;
            }

            if (index < this.wordBuilder.Length - 2 && Array.IndexOf(hyphens, this.wordBuilder[index + 1]) >= 0)
            {
                return true;
            }

            return false;
        }

        /// <summary>
        /// When the index is inside the Text, the Text is split around the soft hyphen. Example:
        /// "hello" at 2 becomes "he", a soft hyphen Text and "llo", in that order.
        /// </summary>
        private static void InsertSoftHyphen(Text text, int index)
        {
            if (index == 0)
            {
                text.ParentCollection.AddBefore(text, new Text(softHyphen, false));
            }
            else if (index == text.Content.Length)
            {
                text.ParentCollection.AddAfter(text, new Text(softHyphen, false));
            }
            else
            {
                string part1 = text.Content.Substring(0, index);
                string part2 = text.Content.Substring(index);

                text.Content = part1;
                var softHypehnText = new Text(softHyphen, false);
                text.ParentCollection.AddAfter(text, softHypehnText);
                text.ParentCollection.AddAfter(softHypehnText, new Text(part2, false));
            }
        }

        /// <summary>
        /// A run marked to break before ends the word unless it is the first part, and a blank run
        /// always ends it.
        /// </summary>
        internal bool AppendText(Text text)
        {
            if (this.wordBuilder.Length > 0 && text.IsBreakBefore)
            {
                return false;
            }

            if (this.renderer.IsBlank(text))
            {
                return false;
            }

            SetLanguage(text);
            // The offset is taken before appending, so it marks where this Text's content begins.
            this.wordElements.Add(new KeyValuePair<int, Text>(this.wordBuilder.Length, text));
            this.wordBuilder.Append(text.Content);
            return true;
        }

        /// <summary>
        /// Field text joins the word and its language check but gets no wordElements entry, so no
        /// soft hyphen can be placed inside it.
        /// </summary>
        internal bool AppendNumericField(NumericFieldBase field)
        {
            string fieldValue = this.renderer.GetFieldValue(field);
            SetLanguage(field);
            this.wordBuilder.Append(fieldValue);
            return true;
        }

        /// <summary>
        /// A floating object adds nothing and lets the word continue past it; an inline one ends
        /// the word.
        /// </summary>
        internal bool AppendDrawingObject(DrawingObject drawingObject)
        {
            return drawingObject.IsFloating;
        }

        /// <summary>
        /// The first part sets the language. Any later part with a different CultureInfo instance
        /// sets it to null, even an equal culture held in a separate object, and once it is null it
        /// stays null for the rest of the word.
        /// </summary>
        private void SetLanguage(ParagraphElementLeaf element)
        {
            if (this.wordBuilder.Length == 0)
            {
                this.language = GetLanguage(element);
            }
            else if (!ReferenceEquals(GetLanguage(element), this.language))
            {
                this.language = null;
            }
        }

        /// <summary>
        /// Elements whose parent container is not a FormattedText give null.
        /// </summary>
        private static CultureInfo GetLanguage(ParagraphElementLeaf element)
        {
            var container = element.ParentCollection.Container as FormattedText;
            if (container == null)
            {
                return null;
            }

            return container.Font.Language;
        }
    }
}
