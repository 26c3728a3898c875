using System;
using System.Collections.Generic;

namespace RalsaLin.Document.Rtf
{
    /// <summary>
    /// The formatting in force while an RTF document is read. Each group ('{') enters a scope with a
    /// copy of the formats, its end leaves it, so what a group sets ends with it.
    /// </summary>
    internal sealed class RtfFormatContext
    {
        private sealed class State
        {
            public CharacterFormat CharacterFormat = new CharacterFormat();
            public ParagraphFormat ParagraphFormat = new ParagraphFormat();
            public ListFormat ListFormat = new ListFormat();
            public int CharSet;
            public int NumberOfBytesAfterUnicodeChar = 1;
            public bool IsPartOfTable;
            public int ParagraphNestingLevel = 1;

            public State Clone() => new State
            {
                CharacterFormat = CharacterFormat.Clone(),
                ParagraphFormat = ParagraphFormat.Clone(),
                ListFormat = ListFormat.Clone(),
                CharSet = CharSet,
                NumberOfBytesAfterUnicodeChar = NumberOfBytesAfterUnicodeChar,
                IsPartOfTable = IsPartOfTable,
                ParagraphNestingLevel = ParagraphNestingLevel,
            };
        }

        private readonly Stack<State> scopes = new Stack<State>();
        private State current = new State();
        private readonly Stack<int> groupBreakLevels = new Stack<int>();

        public CharacterFormat CharacterFormat { get => current.CharacterFormat; set => current.CharacterFormat = value; }
        public ParagraphFormat ParagraphFormat { get => current.ParagraphFormat; set => current.ParagraphFormat = value; }
        public ListFormat ListFormat { get => current.ListFormat; set => current.ListFormat = value; }
        public int CharSet { get => current.CharSet; set => current.CharSet = value; }

        /// <summary>The number of bytes that stand for a Unicode character after it (\ucN), 1 unless set.</summary>
        public int NumberOfBytesAfterUnicodeChar { get => current.NumberOfBytesAfterUnicodeChar; set => current.NumberOfBytesAfterUnicodeChar = value; }

        public bool IsPartOfTable { get => current.IsPartOfTable; set => current.IsPartOfTable = value; }
        public int ParagraphNestingLevel { get => current.ParagraphNestingLevel; set => current.ParagraphNestingLevel = value; }

        /// <summary>Whether the section has a title page (\titlepg); document-wide, not scoped.</summary>
        public bool TitlePage { get; set; }

        /// <summary>Whether odd and even pages differ (\facingp); document-wide, not scoped.</summary>
        public bool FacingPages { get; set; }

        /// <summary>The depth of groups entered.</summary>
        public int GroupLevel => scopes.Count;

        /// <summary>The group level at which the group being checked ends, 0 when none is checked.</summary>
        public int GroupBreakLevel => groupBreakLevels.Count == 0 ? 0 : groupBreakLevels.Peek();

        public void EnterScope()
        {
            scopes.Push(current);
            current = current.Clone();
        }

        public void ExitScope()
        {
            if (scopes.Count > 0)
                current = scopes.Pop();
        }

        public void StartGroupBreakLevelCheck(int groupLevel) => groupBreakLevels.Push(groupLevel);

        public void EndGroupBreakLevelCheck()
        {
            if (groupBreakLevels.Count > 0)
                groupBreakLevels.Pop();
        }
    }

    /// <summary>A font of the RTF font table: its name and the character set its text is written in.</summary>
    internal sealed class RtfFontDefinition
    {
        public RtfFontDefinition(int charSet, string fontName)
        {
            CharSet = charSet;
            FontName = fontName;
        }

        public int CharSet { get; }

        public string FontName { get; }
    }

    /// <summary>
    /// The shape properties (\sp: \sn name, \sv value) of a shape or picture as they were read; a
    /// value is the text of the property, or a picture for the picture-valued ones.
    /// </summary>
    internal sealed class RtfShapeProperties : Dictionary<string, object>
    {
    }

    /// <summary>An inline RTF group the reader does not model, kept as its text so the writer can write it back.</summary>
    internal sealed class RtfPreservedInlineContent
    {
        public string Content { get; set; }
    }

}
