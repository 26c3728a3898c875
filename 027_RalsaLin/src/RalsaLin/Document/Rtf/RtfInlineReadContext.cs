// Used by the RTF reader; it works like WordMLInlineReadContext.
using System.Collections.Generic;
using System.Linq;
using System.Text;
using RalsaLin.Document.StyleImplementation;

namespace RalsaLin.Document.Rtf
{
    /// <summary>
    /// Builds the inlines of the paragraphs an RTF document is read into. Text is gathered until
    /// AddRun, which makes runs of it in the character format in force. A paragraph takes the
    /// paragraph and list formats in force when it ends (RTF sets them anywhere before \par).
    /// Fields keep their instruction inlines apart until \fldrslt, then gather their result.
    /// </summary>
    internal sealed class RtfInlineReadContext
    {
        private enum Position { None, Paragraph, FieldInstruction, FieldResult }

        private sealed class FieldEntry
        {
            public bool IsDirty;
            public bool IsLocked;
            public FormFieldData FormData;
            public CharacterFormat Format;
            public Field Field;
            public TableOfEntries TableOfEntries;
        }

        private readonly DocumentModel document;
        private readonly RtfBlockReadContext blockContext;
        private readonly RtfFormatContext formatContext;
        private readonly StringBuilder text = new StringBuilder();
        private readonly Stack<KeyValuePair<Position, IList<Inline>>> stack = new Stack<KeyValuePair<Position, IList<Inline>>>();
        private readonly Stack<FieldEntry> fields = new Stack<FieldEntry>();
        // Inlines met with no paragraph open (a bookmark between paragraphs, say) go into the next.
        private readonly List<Inline> orphans = new List<Inline>();
        private Position position;
        private IList<Inline> inlines;
        private Paragraph paragraph;
        // Null unless StartTrial was called; then AddRun may stamp trialMessage over the text.
        private System.Random randomGenerator;
        private const string trialMessage = "TRIAL";

        public RtfInlineReadContext(DocumentModel document, RtfBlockReadContext blockContext, RtfFormatContext formatContext)
        {
            this.document = document;
            this.blockContext = blockContext;
            this.formatContext = formatContext;
        }

        public void AppendText(string value) => text.Append(value);

        /// <summary>The text gathered so far becomes runs in the character format in force.</summary>
        public void AddRun()
        {
            if (text.Length == 0)
                return;
            if (randomGenerator != null && text.Length >= trialMessage.Length && position != Position.FieldInstruction && randomGenerator.Next(0, 3) == 0)
            {
                int start = randomGenerator.Next(0, text.Length - trialMessage.Length);
                for (int i = 0; i < trialMessage.Length; i++)
                    text[i + start] = trialMessage[i];
            }
            var value = text.ToString();
            text.Length = 0;
            foreach (var inline in Run.EscapeSpecialCharacters(document, value, formatContext.CharacterFormat.Clone()))
                Add(inline);
        }

        public void AddInline(Inline inline)
        {
            if (inline == null)
                return;
            AddRun();
            Add(inline);
        }

        private void Add(Inline inline)
        {
            if (inlines == null)
                orphans.Add(inline);
            else
                inlines.Add(inline);
        }

        private void Push(Position newPosition, IList<Inline> newInlines)
        {
            AddRun();
            stack.Push(new KeyValuePair<Position, IList<Inline>>(position, inlines));
            position = newPosition;
            inlines = newInlines;
        }

        private void Pop()
        {
            AddRun();
            var top = stack.Pop();
            position = top.Key;
            inlines = top.Value;
        }

        /// <summary>Inside a field a paragraph break stays in the field as a line break.</summary>
        public void BeginParagraph()
        {
            if (position == Position.FieldInstruction || position == Position.FieldResult)
            {
                AddInline(new SpecialCharacter(document, SpecialCharacterType.LineBreak));
                return;
            }
            paragraph = new Paragraph(document);
            Push(Position.Paragraph, paragraph.Inlines);
            foreach (var inline in orphans)
                inlines.Add(inline);
            orphans.Clear();
        }

        /// <summary>
        /// The paragraph takes the formats in force and joins the blocks, unless stop (output
        /// stopped): then it is read but left out. Fields left open are closed first.
        /// </summary>
        public void EndParagraph(bool stop = false)
        {
            if (position == Position.FieldInstruction || position == Position.FieldResult)
                return;
            if (position != Position.Paragraph)
                return;
            Pop();
            var ended = paragraph;
            paragraph = null;
            ended.ParagraphFormat = formatContext.ParagraphFormat.Clone();
            if (formatContext.ListFormat.StyleInstance != null)
                ended.ListFormat = formatContext.ListFormat.Clone();
            if (!stop && blockContext.Blocks != null)
                blockContext.Blocks.Add(ended);
        }

        public void BeginField(bool isDirty, bool isLocked)
        {
            fields.Push(new FieldEntry { IsDirty = isDirty, IsLocked = isLocked, Format = formatContext.CharacterFormat.Clone() });
            Push(Position.FieldInstruction, new List<Inline>());
        }

        public void SetFormFieldData(FormFieldData formFieldData)
        {
            if (fields.Count > 0)
                fields.Peek().FormData = formFieldData;
        }

        /// <summary>
        /// Ends the instruction: the field is made from it, and its result is read next. Returns
        /// whether the field is a table of entries, whose result is read as blocks.
        /// </summary>
        public bool SeparateField()
        {
            if (position != Position.FieldInstruction)
                return fields.Count > 0 && fields.Peek().TableOfEntries != null;
            var entry = fields.Peek();
            var field = CreateField(entry);
            if (TableOfEntries.SupportedFieldTypes.Contains(field.FieldType) && blockContext.Blocks != null)
            {
                entry.TableOfEntries = new TableOfEntries(document, field.FieldType, field.GetInstructionText(), new Block[0])
                {
                    IsDirty = field.IsDirty,
                    IsLocked = field.IsLocked,
                };
                Push(Position.FieldResult, new List<Inline>());
                return true;
            }
            entry.Field = field;
            Push(Position.FieldResult, field.ResultInlines);
            return false;
        }

        public void EndField()
        {
            if (fields.Count == 0)
                return;
            if (position == Position.FieldInstruction)
            {
                var entry = fields.Peek();
                var field = CreateField(entry);
                fields.Pop();
                Add(field);
                return;
            }
            if (position == Position.FieldResult)
            {
                Pop();
                var entry = fields.Pop();
                if (entry.TableOfEntries != null)
                    blockContext.Blocks?.Add(entry.TableOfEntries);
                else
                    Add(entry.Field);
            }
        }

        // Pops the instruction inlines: their first word names the field type, the rest stays
        // as the instruction.
        private Field CreateField(FieldEntry entry)
        {
            AddRun();
            var instruction = inlines.ToList();
            Pop();
            var first = instruction.OfType<Run>().FirstOrDefault();
            var fieldType = FieldType.Unknown;
            if (first != null)
            {
                var words = first.Text.TrimStart();
                var end = words.IndexOfAny(new[] { ' ', '"' });
                var name = end < 0 ? words : words.Substring(0, end);
                if (name.Length > 0)
                    fieldType = RtfConvert.ToFieldType(name);
                if (fieldType != FieldType.Unknown)
                    first.Text = (end < 0 ? string.Empty : words.Substring(end)).TrimStart();
            }
            var field = new Field(document, fieldType, instruction.Where(i => !(i is Run run && run.Text.Length == 0)))
            {
                IsDirty = entry.IsDirty,
                IsLocked = entry.IsLocked,
            };
            if (entry.FormData != null)
                field.FormData = entry.FormData;
            field.CharacterFormat = entry.Format;
            return field;
        }

        /// <summary>
        /// The list of the paragraph before, when it numbers the same level in the same style from
        /// the same start (old-style \pn numbering continues that way); otherwise null.
        /// </summary>
        public ListStyleInstance GetListStyleInstance(int listLevelNumber, NumberStyle numberStyle, int startAt)
        {
            var blocks = blockContext.Blocks;
            var previous = blocks != null && blocks.Count > 0 ? blocks[blocks.Count - 1] as Paragraph : null;
            var instance = previous?.ListFormat.StyleInstance;
            if (instance == null || listLevelNumber < 0 || listLevelNumber >= instance.ListLevelFormats.Count)
                return null;
            var level = instance.ListLevelFormats[listLevelNumber];
            return level.NumberStyle == numberStyle && (startAt == 0 || level.StartAt == startAt) ? instance : null;
        }

        /// <summary>Output goes on as a trial past the free limit: about one run in three gets trialMessage.</summary>
        public void StartTrial() => randomGenerator = new System.Random();
    }
}
