/*
 * Reads a TeX hyphenation pattern file into a trie and a table of exception words, then finds
 * break positions in text. Read drives a Scanner that yields keywords, braces and pattern tokens:
 * tokens inside a \patterns group go to ReadPattern, and tokens inside a \hyphenation group go to
 * ReadException. Each trie node is a LinkedList holding a character, an array of gap values and
 * then its child nodes, and the top level is a 256-bucket table keyed by character code. Hyphenate
 * splits its input into letter runs and uses an exception entry when one exists. Otherwise it
 * merges the values of every matching pattern and breaks where the highest value is odd.
 */
using System;
using System.Collections;
using System.Collections.Generic;
using System.Diagnostics;
using System.Diagnostics.CodeAnalysis;
using System.IO;
using System.Text;
using RalsaLin.Document.Exceptions;
using RalsaLin.IO;

namespace RalsaLin.Document.Hyphenation
{
  public sealed class TexHyphenationDictionary : HyphenationDictionary
  {
    /// <summary>
    /// Bucket count of entryTable. A first character goes to bucket code % 256, so characters whose
    /// codes differ by a multiple of 256 share a bucket and are told apart by the stored character.
    /// </summary>
    [DebuggerBrowsable(DebuggerBrowsableState.Never)]
    const int maxSize = 256;

    /// <summary>
    /// Lowercase exception words mapped to per-letter flags, where 1 at index i allows a break
    /// after letter i.
    /// </summary>
    [DebuggerBrowsable(DebuggerBrowsableState.Never)]
    IDictionary<string, int[]> exceptions;
    /// <summary>
    /// Top level of the pattern trie; each bucket lists nodes of the form [character, values,
    /// children...].
    /// </summary>
    [DebuggerBrowsable(DebuggerBrowsableState.Never)]
    LinkedList[] entryTable;

    /// <summary>
    /// Instances come only from Load, which always calls Read, so both tables exist before
    /// Hyphenate runs.
    /// </summary>
    TexHyphenationDictionary() { }

    public static TexHyphenationDictionary Load(string path)
    {
      if (path == null)
        throw new ArgumentNullException(nameof(path));

      TexHyphenationDictionary dictionary = new TexHyphenationDictionary();
      // The stream opened here is disposed after Read, whether or not Read throws.
      using (Stream stream = StreamHelper.Open(path, false))
      {
        dictionary.Read(stream);
        return dictionary;
      }
    }

    /// <summary>
    /// The caller keeps ownership of the stream: it is read up to its end or \endinput and is not
    /// disposed here.
    /// </summary>
    public static TexHyphenationDictionary Load(Stream stream)
    {
      if (stream == null)
        throw new ArgumentNullException(nameof(stream));

      TexHyphenationDictionary dictionary = new TexHyphenationDictionary();
      dictionary.Read(stream);
      return dictionary;
    }

    /// <summary>
    /// Both entry points require at least two letters on each side of any break.
    /// </summary>
    public override IList<int> Hyphenate(string word)
    {
      List<int> hyphenationIndexes = new List<int>();
      Hyphenate(word, 2, 2, hyphenationIndexes);
      return hyphenationIndexes;
    }

    internal override void Hyphenate(string word, List<int> hyphenationIndexes) => Hyphenate(word, 2, 2, hyphenationIndexes);

    /// <summary>
    /// Scans the word once with two states. Outside a letter run it looks for the next letter and
    /// stops at the final slot; inside a run it advances until a non-letter. Each run is hyphenated
    /// on its own, and its indexes are offset by the run's start, so in "self-help" the indexes for
    /// "help" start from 5. Input shorter than leftHyphenMin + rightHyphenMin produces nothing.
    /// </summary>
    void Hyphenate(string word, int leftHyphenMin, int rightHyphenMin, List<int> hyphenationIndexes)
    {
      if (word.Length >= leftHyphenMin + rightHyphenMin)
      {
        var wordIndexStart = 0;
        var chrIndex = 0;

        var isStart = false;

        // The appended '\0' is not a letter, so a run reaching the end of the word is still closed
        // and processed before the loop stops.
        char[] nextCharArr = new char[word.Length + 1];
        word.CopyTo(0, nextCharArr, 0, word.Length);
        nextCharArr[nextCharArr.Length - 1] = '\0';

        while (true)
        {
          if (isStart)
          {
            if (char.IsLetter(nextCharArr[chrIndex]))
            {
              chrIndex++;
              continue;
            }
            int tokenLength = chrIndex - wordIndexStart;
            string token = new string(nextCharArr, wordIndexStart, tokenLength).ToLower();
            // Stored exception words are lowercased by the scanner, so lowercasing the token makes
            // this lookup case-insensitive.
            if (!exceptions.TryGetValue(token, out int[] hyphenationPoints))
            {
              // The run is wrapped in '.' markers so patterns that begin or end with '.' match
              // only at word edges; hyphenationPoints[k] collects the value for the gap before
              // letters[k].
              char[] letters = new char[tokenLength + 2];
              letters[0] = '.';
              letters[letters.Length - 1] = '.';
              for (int k = 0; k < tokenLength; k++)
                letters[1 + k] = char.ToLower(nextCharArr[wordIndexStart + k]);

              hyphenationPoints = new int[letters.Length + 1];

              // Tries each start position j. The bucket for letters[j] gives candidate first
              // nodes, and walking down through matching children merges each node's values by
              // running maximum. Nodes where no pattern ends hold zeros and change nothing.
              for (int j = 0; j < tokenLength; j++)
              {
                var index = letters[j] % maxSize;

                LinkedList list = entryTable[index];
                var symIndex = j;
                IEnumerator e = list.GetEnumerator();
                while (e.MoveNext())
                {
                  list = (LinkedList)e.Current;
                  if (list.GetFirst() is char first && first == letters[symIndex])
                  {
                    // A node's tail starts with its value array, and the tail after that lists its
                    // children, which the enumerator switches to below.
                    list = list.GetTail();
                    int[] items = (int[])list.GetFirst();
                    for (var i = 0; i < items.Length; i++)
                      if (items[i] > hyphenationPoints[j + i])
                        hyphenationPoints[j + i] = items[i];

                    symIndex++;

                    // The closing '.' has been matched, so no longer pattern can apply from this
                    // start.
                    if (symIndex == letters.Length)
                      break;

                    e = list.GetTail().GetEnumerator();
                  }
                }
              }
              // we are done
              var points = new int[tokenLength];
              // remove additional elements
              Array.Copy(hyphenationPoints, 2, points, 0, tokenLength);
              // Copying from offset 2 leaves index i holding the gap between run letters i and
              // i+1, the same layout exception entries use.
              hyphenationPoints = points;
            }
            // A break needs an odd value, leftHyphenMin letters before it and rightHyphenMin
            // letters after it. For a 6-letter run with minimums of 2 and 2, i runs from 1 to 3,
            // and a break after letter 3 still leaves two letters. The index added is that of the
            // letter before the break.
            if (tokenLength >= leftHyphenMin + rightHyphenMin)
              for (var i = leftHyphenMin - 1; i < tokenLength - rightHyphenMin; i++)
                if (hyphenationPoints[i] % 2 == 1)
                  hyphenationIndexes.Add(wordIndexStart + i);
            isStart = false;
          }
          else
          {
            if (char.IsLetter(nextCharArr[chrIndex]))
            {
              wordIndexStart = chrIndex;
              isStart = true;
            }
            else if (chrIndex == nextCharArr.Length - 1)
              break;
            chrIndex++;
          }
        }
      }
    }

    /// <summary>
    /// Builds fresh tables, then follows the scanner's symbols. A '{' right after \patterns or
    /// \hyphenation selects which reader gets pattern tokens, a '{' after any other keyword selects
    /// Unsupported so its contents are skipped, and any '}' returns to None. Tokens outside a
    /// selected group are ignored, and Eof, which \endinput also produces, ends reading.
    /// </summary>
    void Read(Stream patternStream)
    {
      exceptions = new Dictionary<string, int[]>();
      entryTable = new LinkedList[maxSize];
      for (int k = 0; k < maxSize; k++)
        entryTable[k] = new LinkedList();

      Scanner scanner = new Scanner(patternStream);
      Group readingGroup = Group.None;
      Scanner.Symbol prevSymbol = Scanner.Symbol.None;

      while (true)
      {
        Scanner.Symbol sym = scanner.GetSymbol();
        switch (sym)
        {
          case Scanner.Symbol.Pattern:
            switch (readingGroup)
            {
              case Group.Patterns:
                ReadPattern(scanner);
                break;

              case Group.Exceptions:
                ReadException(scanner);
                break;
            }
            break;

          case Scanner.Symbol.LeftBr:
            switch (prevSymbol)
            {
              case Scanner.Symbol.Patterns:
                readingGroup = Group.Patterns;
                break;

              case Scanner.Symbol.Exceptions:
                readingGroup = Group.Exceptions;
                break;

              case Scanner.Symbol.UnsupportedKeyword:
                readingGroup = Group.Unsupported;
                break;
            }
            break;

          case Scanner.Symbol.RightBr:
            readingGroup = Group.None;
            break;

          case Scanner.Symbol.Eof:
            return;
        }
        // Lets the next '{' know which keyword came just before it; comments and whitespace
        // between them never become symbols, so they do not break that link.
        prevSymbol = sym;
      }
    }

    /// <summary>
    /// Inserts one pattern into the trie. Letters become nodes, and digits are values for the gap
    /// before the next letter, so "a1b" walks or creates nodes 'a' then 'b' and stores [0, 1, 0] in
    /// the 'b' node. The bucket comes from the first letter, skipping a leading digit, and each
    /// node created on the way gets a zero array one longer than its depth.
    /// </summary>
    void ReadPattern(Scanner scanner)
    {
      LinkedList currEntry = null;
      LinkedList list = entryTable[scanner.pattern[char.IsDigit(scanner.pattern[0]) ? 1 : 0] % maxSize];
      var values = new int[scanner.patternLength + 1];
      var i = 0;
      var j = 0;
      IEnumerator e = list.GetEnumerator();
      do
      {
        if (char.IsDigit(scanner.pattern[i]))
        {
          values[j++] = scanner.pattern[i++] - '0';
          // A trailing digit ends the pattern here with its value already stored, so no closing 0
          // is appended.
          if (i == scanner.patternLength)
          {
            Array.Copy(values, 0, (int[])currEntry.GetTail().GetFirst(), 0, j);
            return;
          }
        }
        else
          values[j++] = 0;

        while (true)
        {
          if (!e.MoveNext())
          {
            // No child has this character: append a new node with zeroed values and step into it.
            // The two MoveNext calls skip the node's character and value array, so the enumerator
            // next yields its children.
            var val = new int[j + 1];
            for (var k = 0; k < val.Length; k++)
              val[k] = 0;

            currEntry = new LinkedList().AddLast(scanner.pattern[i]).AddLast(val);
            list.AddLast(currEntry);
            list = currEntry;
            e = list.GetEnumerator();
            _ = e.MoveNext();
            _ = e.MoveNext();
            break;
          }
          currEntry = (LinkedList)e.Current;
          // Existing child found: step into it, skipping its character and value array in the same
          // way.
          if ((char)currEntry.GetFirst() == scanner.pattern[i])
          {
            list = currEntry;
            e = list.GetEnumerator();
            _ = e.MoveNext();
            _ = e.MoveNext();
            break;
          }
        }
      }
      while (++i != scanner.patternLength);
      // The gap after the last letter gets 0 when the pattern ends with a letter.
      values[j++] = 0;
      Array.Copy(values, 0, (int[])currEntry.GetTail().GetFirst(), 0, j);
    }

    /// <summary>
    /// Strips hyphens at either end, then compacts the letters to the front of scanner.pattern
    /// while flagging the letter before each inner hyphen. Example: "ta-ble" gives the key "table"
    /// with flags [0, 1, 0, 0, 0, 0], which is a break after letter 1. A token made only of hyphens
    /// is dropped, and a word already present makes Dictionary.Add throw.
    /// </summary>
    void ReadException(Scanner scanner)
    {
      var start = 0;
      var stop = scanner.patternLength;
      while (true)
      {
        if (stop == start)
          return;
        if (scanner.pattern[start] == '-')
          start++;
        else if (scanner.pattern[stop - 1] == '-')
          stop--;
        else
          break;
      }
      var hyph = new int[stop - start];
      var j = 0;
      for (var i = start; i < stop; i++)
        if (scanner.pattern[i] == '-')
          hyph[j - 1] = 1;
        else
        {
          scanner.pattern[j] = scanner.pattern[i];
          hyph[j] = 0;
          j++;
        }
      exceptions.Add(new string(scanner.pattern, 0, j), hyph);
    }


    private enum Group
    {
      None,
      Patterns,
      Exceptions,
      Unsupported
    }

    /// <summary>
    /// Singly linked list with a head sentinel: tail.next points at the last link, and that link's
    /// next (tail.next.next) marks the end. Views from GetTail share the links and the tail object,
    /// so anything appended to the original after a view is made is also visible through the view.
    /// </summary>
    sealed class LinkedList : IEnumerable
    {
      Link head;
      Link tail;

      public LinkedList() => _ = Clear();

      /// <summary>
      /// With no links, head.next and the end marker are both null; otherwise the first link
      /// differs from the end marker.
      /// </summary>
      public bool IsEmpty => head.next == tail.next.next;

      public LinkedList Clear()
      {
        head = new Link();
        head.next = null;
        tail = new Link();
        tail.next = head;
        return this;
      }

      public LinkedList AddFirst(object o)
      {
        Link link = new Link();
        head.data = o;
        link.next = head;
        head = link;
        return this;
      }

      public LinkedList AddLast(object o)
      {
        var link = new Link
        {
          data = o,
          next = tail.next.next
        };
        tail.next.next = link;
        tail.next = link;
        return this;
      }

      public object GetFirst() => IsEmpty ? throw new InvalidOperationException("list is empty") : head.next.data;

      public object GetLast() => IsEmpty ? throw new InvalidOperationException("list is empty") : tail.next.data;

      /// <summary>
      /// The object initializer gives the view a fresh head sentinel whose next is this list's
      /// second link, and reuses this list's tail, so no links are copied. Example: a view of [c,
      /// v, x] enumerates v and x.
      /// </summary>
      public LinkedList GetTail() => IsEmpty ? throw new InvalidOperationException("list is empty") : new LinkedList
      {
        head =
                                                                {
                                                                    next = head.next.next
                                                                },
        tail = tail
      };

      public IEnumerator GetEnumerator() => new Enumerator(this);

      internal sealed class Link
      {
        internal object data;
        internal Link next;
      }

      class Enumerator : IEnumerator
      {
        readonly LinkedList list;
        Link currentLink;
        object current;

        object IEnumerator.Current => current;

        internal Enumerator(LinkedList list)
        {
          this.list = list;
          currentLink = list.head.next;
          current = null;
        }

        bool IEnumerator.MoveNext()
        {
          // Stops at the end marker reached through the shared tail, so a view ends where its
          // original ends.
          if (currentLink != list.tail.next.next)
          {
            current = currentLink.data;
            currentLink = currentLink.next;
            return true;
          }
          return false;
        }

        void IEnumerator.Reset()
        {
          currentLink = list.head.next;
          current = null;
        }
      } // class Enumerator
    } // class LinkedList

    /// <summary>
    /// Tokenizes a UTF-8 TeX pattern file one character at a time, keeping one pending character in
    /// charCode1 for CR LF folding and ^^ escapes. pattern is a growable buffer reused for each
    /// keyword or token, and patternLength gives the part in use.
    /// </summary>
    sealed class Scanner
    {
      internal char[] pattern = new char[0];
      internal int patternLength;

      readonly StreamReader reader;
      /// <summary>
      /// Starts at a non-negative value so that the first Read actually reads; -1 means end of
      /// stream.
      /// </summary>
      int charCode = '\n';
      int charCode1 = -1;

      internal Scanner(Stream patternStream)
      {
        reader = new StreamReader(patternStream, Encoding.UTF8);
        Read();
      }

      /// <summary>
      /// Skips whitespace and %-comments, then returns one symbol. A backslash followed by letters
      /// is a keyword: patterns, hyphenation and endinput are recognized, and any other word
      /// becomes UnsupportedKeyword. Braces are returned as braces. Runs of letters, digits, '.'
      /// and '-' become Pattern, but one-character runs are dropped. Any other character is
      /// skipped.
      /// </summary>
      internal Symbol GetSymbol()
      {
        while (true)
        {
          while (IsSpace)
            Read();

          switch (charCode)
          {
            case -1:
              return Symbol.Eof;

            case '%':
              do
              {
                Read();
                if (IsNewLine)
                  break;
              }
              while (charCode != -1);
              continue;

            case '\\':
              Read();
              if (IsLetter)
              {
                patternLength = 0;
                do
                {
                  AddCharToPattern();
                }
                while (IsLetter);
                string s = new string(pattern, 0, patternLength);
                return s == "patterns" ? Symbol.Patterns : s == "hyphenation" ? Symbol.Exceptions : s == "endinput" ? Symbol.Eof : Symbol.UnsupportedKeyword;
              }
              // A backslash followed by a non-letter: only the backslash has been consumed, and
              // that character is examined on the next pass.
              continue;

            case '{':
              Read();
              return Symbol.LeftBr;

            case '}':
              Read();
              return Symbol.RightBr;

            default:
              if (IsPatternChar)
              {
                patternLength = 0;
                do
                {
                  AddCharToPattern();
                }
                while (IsPatternChar);
                if (patternLength > 1)
                  return Symbol.Pattern;
              }
              else
                Read();
              continue;
          }
        }
      }

      bool IsLetter => charCode != -1 && char.IsLetter((char)charCode);

      bool IsSpace => charCode != -1 && (char.IsSeparator((char)charCode) || IsNewLine);

      /// <summary>
      /// This getter advances the input when it sees CR. CR LF then reads as one line break ending
      /// on '\n'. After a lone CR, the following character is both current and pending, so the next
      /// Read replays it.
      /// </summary>
      bool IsNewLine
      {
        get
        {
          if (charCode == '\n')
            return true;

          if (charCode == '\r')
          {
            if (charCode1 == -1)
              charCode = reader.Read();
            else
            {
              charCode = charCode1;
              charCode1 = -1;
            }
            if (charCode != '\n')
              charCode1 = charCode;
            return true;
          }
          return false;
        }
      }

      /// <summary>
      /// &amp;&amp; binds tighter than ||, so the -1 guard covers only the letter-or-digit test;
      /// '.' and '-' never equal -1.
      /// </summary>
      bool IsPatternChar => charCode != -1 && char.IsLetterOrDigit((char)charCode) || charCode == '.' || charCode == '-';

      /// <summary>
      /// Does nothing after end of stream and otherwise takes the pending character first. A ^^
      /// pair starts an escape: two lowercase hex digits give that code, so ^^e9 gives 233, and any
      /// other character c gives (c + 64) &amp; 127. A lone ^ is kept, with the character after it
      /// left pending.
      /// </summary>
      void Read()
      {
        if (charCode != -1)
        {
          if (charCode1 != -1)
          {
            charCode = charCode1;
            charCode1 = -1;
          }
          else
            charCode = reader.Read();

          if (charCode == '^')
          {
            charCode1 = reader.Read();
            if (charCode1 == '^')
            {
              charCode1 = -1;
              int nextCode = reader.Read();
              if ((charCode = GetHexValue(nextCode)) != -1)
              {
                charCode1 = reader.Read();
                if ((nextCode = GetHexValue(charCode1)) != -1)
                {
                  charCode1 = -1;
                  charCode *= 16;
                  charCode += nextCode;
                }
              }
              else
                charCode = nextCode + 64 & 127;
            }
          }
        }
      }

      /// <summary>
      /// When the buffer is full it grows to 2n + 1 (0, 1, 3, 7, ...); the character is stored
      /// lowercased, then the scanner advances.
      /// </summary>
      void AddCharToPattern()
      {
        if (patternLength == pattern.Length)
        {
          char[] data = new char[patternLength * 2 + 1];
          Array.Copy(pattern, 0, data, 0, patternLength);
          pattern = data;
        }
        pattern[patternLength++] = char.ToLower((char)charCode);
        Read();
      }

      /// <summary>
      /// Casting the difference to uint folds the lower bound into one comparison, because
      /// characters below the range wrap to large values; only lowercase a to f count as hex
      /// digits.
      /// </summary>
      static int GetHexValue(int cc) => (uint)(cc - '0') <= 9 ? cc - '0' : (uint)(cc - 'a') <= 5 ? cc - 'a' + 10 : -1;

      internal enum Symbol
      {
        None,
        LeftBr,
        RightBr,
        Patterns,
        Exceptions,
        Pattern,
        UnsupportedKeyword,
        Eof
      }
    } // class Scanner
  }
}
