using System;
using System.Collections.Generic;
using System.Globalization;
using System.Linq;
using System.Text;
using System.Text.RegularExpressions;
using External.Rendering.DocumentObjectModel;
using External.Rendering.DocumentObjectModel.Fields;
using External.Rendering.DocumentObjectModel.Shapes;
using RalsaLin;

namespace External.Rendering.Hyphenation
{
  internal sealed class Hyphenator
  {
    /// <summary>
    /// The lists and the cache are created only when a dictionary selector is given; without one,
    /// AutoHyphenation is false and they are never touched.
    /// </summary>
    public Hyphenator(Func<CultureInfo, IHyphenationDictionary> hyphenationDictionarySelector,
      int consecutiveHyphensLimit, double hyphenationZone, bool hyphenateCaps)
    {
      dictionarySelector = hyphenationDictionarySelector;
      if (dictionarySelector != null)
      {
        dictionaryCache = new Dictionary<CultureInfo, IHyphenationDictionary>();
        hyphenationIndexes = new List<int>();
        existingHyphenIndexes = new List<int>();
      }

      ConsecutiveHyphensLimit = consecutiveHyphensLimit;
      HyphenationZone = hyphenationZone;
      this.hyphenateCaps = hyphenateCaps;
    }

    // this ctor is used to iterate the paragraph content and does not hyphenate
    public Hyphenator()
    {
      // The zone is 18 here so the property has a value even though this instance never
      // hyphenates.
      HyphenationZone = 18;
    }

    private bool AutoHyphenation => dictionarySelector != null;

    public double ConsecutiveHyphensLimit { get; }

    public double HyphenationZone { get; }

    public bool HasBreakingHyphens(ParagraphElementLeaf element, ParagraphRenderer renderer,
      bool suppressAutoHyphens)
    {
      this.renderer = renderer;

      wordBuilder.Length = 0; // clear the word builder
      wordElements.Clear();
      language = null;

      // Collects one word from consecutive leaves until a leaf refuses to append, for example at a
      // break, a blank or an alignment tab.
      while (element != null && element.AppendWordPart(this))
        element = element.GetNextLeaf(); // iterate the paragraph content

      this.renderer = null; // clear the reference to renderer

      if (AutoHyphenation && !suppressAutoHyphens)
      {
        // Following the Word approach - if a hyphen is already inserted (i.e. word has a hyphen like 'some-word')
        // the hyphenator removes it, finds syllables and re-inserts the hyphen so the behavior always remains consistent.
        existingHyphenIndexes.Clear();
        string content = wordBuilder.ToString();
        // Existing hyphens are stripped before the dictionary lookup, and their positions are kept
        // so they can be accounted for afterwards.
        content = hyphenRegex.Replace(content, m =>
        {
          existingHyphenIndexes.Add(m.Index);
          return string.Empty;
        });
        IHyphenationDictionary dictionary = GetDictionary(language);
        if (dictionary != null)
        {
          // Without hyphenateCaps set, words with no lowercase letter are not hyphenated.
          if (hyphenateCaps || content.Any(char.IsLower))
          {
            if (wordElements.Count > 0)
            {
              hyphenationIndexes.Clear();
              dictionary.Hyphenate(content, hyphenationIndexes);
              UpdateHyphenationIndexes(hyphenationIndexes, existingHyphenIndexes);

              int currentWordElement = wordElements.Count - 1;
              var currentWord = wordElements[currentWordElement];

              // Indexes are applied from last to first, so inserting a hyphen does not move the
              // positions still to be processed.
              for (int i = hyphenationIndexes.Count - 1; i >= 0; i--)
              {
                int hyphenIndex = hyphenationIndexes[i];
                if (!HasHyphenationAtIndex(hyphenIndex))
                {
                  wordBuilder.Insert(hyphenIndex, softHyphen); // Append the soft hyphen

                  // Moves back to the word element that contains the index. wordElements keys are
                  // start offsets in wordBuilder, in increasing order.
                  while (hyphenIndex < currentWord.Key && currentWordElement > 0)
                  {
                    currentWordElement--;
                    currentWord = wordElements[currentWordElement];
                  }

                  int index = hyphenIndex - currentWord.Key;
                  Text text = currentWord.Value;
                  // Index 0 is allowed here; InsertSoftHyphen adds the hyphen before the text in
                  // that case.
                  if (index >= 0 && index < text.Content.Length)
                    InsertSoftHyphen(text, index); // Update the soft hyphens in the DOM
                }
              }
            }
          }
        }
      }

      // Check for hyphen
      return wordBuilder.ToString().IndexOfAny(breakingHyphens) >= 0;
    }

    private static void UpdateHyphenationIndexes(List<int> hyphenationIndexes, List<int> existingHyphenIndexes)
    {
      // Add 1 to all indexes to take the soft hyphen into account. 
      for (int i = 0; i < hyphenationIndexes.Count; i++)
        hyphenationIndexes[i]++;

      // Each dictionary index is shifted by one for every removed hyphen at or before it. For
      // example, "co-op" becomes "coop"; a split at 2 becomes 3, then 4 because the removed hyphen
      // was at 2.
      var nextHyphenationIndexStartPosition = 0;
      for (int i = 0; i < existingHyphenIndexes.Count; i++)
        UpdateHyphenationIndexes(hyphenationIndexes, existingHyphenIndexes[i], ref nextHyphenationIndexStartPosition);
    }

    private static void UpdateHyphenationIndexes(List<int> hyphenationIndexes, int existingHyphenIndex,
      ref int nextHyphenationIndexStartPosition)
    {
      for (int i = nextHyphenationIndexStartPosition; i < hyphenationIndexes.Count; i++)
      {
        int hyphenationIndex = hyphenationIndexes[i];
        if (hyphenationIndex >= existingHyphenIndex)
          hyphenationIndexes[i] = hyphenationIndex + 1; // Due to removal of custom hyphen, indexes need to be shifted by 1 so that correct hyphenation could be inserted.
        else
          nextHyphenationIndexStartPosition = i;
      }
    }

    /// <summary>
    /// The pipes inside the character class also match the '|' character itself.
    /// </summary>
    private static readonly Regex hyphenRegex = RegexHelper.Create("[-|\u00AD|‑]", RegexOptions.None);
    private static readonly char[] breakingHyphens = {
     '-', /* U+002D HYPHEN-MINUS */
     '\u00AD' /* U+00AD SOFT HYPHEN */
    };

    private static readonly char[] hyphens = {
     '-', /* U+002D HYPHEN-MINUS */
     '\u00AD', /* U+00AD SOFT HYPHEN */
     '‑' /* U+2011 NON-BREAKING HYPHEN */
    };

    private const string softHyphen = "\u00AD";

    private readonly Func<CultureInfo, IHyphenationDictionary> dictionarySelector;
    private readonly Dictionary<CultureInfo, IHyphenationDictionary> dictionaryCache;
    private readonly List<int> hyphenationIndexes;
    private readonly List<int> existingHyphenIndexes;
    private readonly bool hyphenateCaps;

    private IHyphenationDictionary GetDictionary(CultureInfo language)
    {
      if (language == null)
        return null;

      // A null result from the selector is cached too, so each language is looked up only once.
      if (!dictionaryCache.TryGetValue(language, out var result))
        dictionaryCache.Add(language, result = dictionarySelector(language));

      return result;
    }

    private ParagraphRenderer renderer;
    private readonly StringBuilder wordBuilder = new StringBuilder();
    private readonly List<KeyValuePair<int, Text>> wordElements = new List<KeyValuePair<int, Text>>();
    private CultureInfo language;

    private bool HasHyphenationAtIndex(int index)
    {
      //Check if current Index is in hyphenation
      if (Array.IndexOf(hyphens, wordBuilder[index]) >= 0)
        return true;

      // Check if an adjacent index contains hyphenation.
      if (index > 1)
      {
        if (Array.IndexOf(hyphens, wordBuilder[index - 1]) >= 0)
          return true;
      }
      if (index < wordBuilder.Length - 2)
      {
        if (Array.IndexOf(hyphens, wordBuilder[index + 1]) >= 0)
          return true;
      }
      return false;
    }

    private static void InsertSoftHyphen(Text text, int index)
    {
      if (index == 0)
      {
        // Text is like 'testtest'
        // As the paragraph textization already splits the word into pieces based on language, this can happen 
        // when the wordSplit matches the first character of the word.
        text.ParentCollection.AddBefore(text, new Text(softHyphen, false));
      }
      else if (index == text.Content.Length)
      {
        // Text is like 'test' (end content)
        text.ParentCollection.AddAfter(text, new Text(softHyphen, false));
      }
      else
      {
        // Text begins to be like 'test', break it at this word split 
        string beforeSplit = text.Content.Substring(0, index);
        string afterSplit = text.Content.Substring(index);
        text.Content = beforeSplit;

        var softHyphenText = new Text(softHyphen, false);
        text.ParentCollection.AddAfter(text, softHyphenText);
        text.ParentCollection.AddAfter(softHyphenText, new Text(afterSplit, false));
      }
    }

    internal bool AppendText(Text text)
    {
      if (wordBuilder.Length > 0 &&
        text.IsBreakBefore)
      {
        return false;
      }

      // A blank text ends the word.
      if (renderer.IsBlank(text))
      {
        return false;
      }

      SetLanguage(text);

      wordElements.Add(new KeyValuePair<int, Text>(wordBuilder.Length, text));
      wordBuilder.Append(text.Content);
      return true;
    }

    internal bool AppendNumericField(NumericFieldBase field)
    {
      string fieldValue = renderer.GetFieldValue(field);
      SetLanguage(field);
      // The field value joins the word but is not recorded in wordElements, so no soft hyphen is
      // inserted into the field itself.
      wordBuilder.Append(fieldValue);
      return true;
    }

    internal bool AppendDrawingObject(DrawingObject drawingObject)
    {
      // Floating drawings do not interrupt a word; inline ones end it.
      return drawingObject.IsFloating;
    }

    private void SetLanguage(ParagraphElementLeaf element)
    {
      // The language is taken from the first element; a mixed-language word gets a null language
      // and is not hyphenated.
      if (wordBuilder.Length == 0)
        language = GetLanguage(element);
      else if (GetLanguage(element) != language)
        language = null; // language changed
    }

    private static CultureInfo GetLanguage(ParagraphElementLeaf element)
    {
      FormattedText formatted = element.ParentCollection.Container as FormattedText;
      return formatted?.Font.Language;
    }
  }
}
