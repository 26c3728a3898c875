/*
 * Parses HTML character by character from a CharReader into a node tree, recovering from malformed
 * markup instead of rejecting it. ReadNodeInternal looks at the next character and hands off to a
 * reader for text, elements, comments, doctypes, CDATA or processing instructions; all of these
 * share one StringBuilder buffer and advance the same reader. End tags never come back as nodes:
 * the read returns null with endTagName set, and ReadElementNodes checks that name against the
 * stack of open elements to decide which element it closes. ReadDocument calls ReadNode until
 * input runs out and files each top-level node into the document's head or body, with tables
 * optionally rearranged by HtmlTableFormatter as they are read.
 */
using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Text;

namespace RalsaLin.Html.Internal
{
    internal sealed class HtmlFormatReader
    {
        /// <summary>
        /// Maps an open element to the start or end tags that close it implicitly.
        /// IsImplicitElementEnd compares these as case-sensitive prefixes of the upcoming input,
        /// with no check of what follows the listed characters.
        /// </summary>
        private static readonly IDictionary<string, string[]> implicitTagEndings = new Dictionary<string, string[]>
        {
            {
                "li",
                new[]
                {
                    "<li",
                    "</ul",
                    "</ol",
                }
            },
            {
                "p",
                new[]
                {
                    "<address",
                    "<article",
                    "<aside",
                    "<blockquote",
                    "<div",
                    "<dl",
                    "<fieldset",
                    "<footer",
                    "<form",
                    "<h1",
                    "<h2",
                    "<h3",
                    "<h4",
                    "<h5",
                    "<h6",
                    "<header",
                    "<hgroup",
                    "<hr",
                    "<main",
                    "<nav",
                    "<ol",
                    "<p",
                    "<pre",
                    "<section",
                    "<table",
                    "<ul",
                    "</div",
                }
            },
            {
                "head",
                new[]
                {
                    "<body",
                }
            },
            {
                "option",
                new[]
                {
                    "<option",
                    "</select",
                }
            },
        };

        /// <summary>
        /// When set, each table element is passed to HtmlTableFormatter right after it is read.
        /// </summary>
        private readonly bool validateTables;

        private CharReader reader;
        /// <summary>
        /// Shared scratch buffer for every read step. ReadNodeStart sets it to null at end of
        /// input, which makes ReadText return null and ends the read loops.
        /// </summary>
        private StringBuilder text;
        /// <summary>
        /// Elements whose children are being read, innermost on top; consulted for implicit ends
        /// and to decide which element an end tag closes.
        /// </summary>
        private HtmlElementStack openElements;
        /// <summary>
        /// Name of the end tag that stopped the last read, or of an element closed implicitly;
        /// cleared at the start of each ReadNodeInternal call.
        /// </summary>
        private string endTagName;
        /// <summary>
        /// Set when a "tr" start tag arrives while a "tr" is open: the open row is closed first,
        /// and the next call reuses the tag name still held in the buffer.
        /// </summary>
        private bool retryReadingElement;

        /// <summary>
        /// Reads with table validation turned on.
        /// </summary>
        public HtmlFormatReader(CharReader reader)
            : this(reader, true)
        { }
        public HtmlFormatReader(CharReader reader, bool validateTables)
        {
            this.validateTables = validateTables;
            this.reader = reader;
            text = new StringBuilder();
            openElements = new HtmlElementStack();
        }

        /// <summary>
        /// Appends characters up to, but not including, the next '&lt;' or the end of input to
        /// whatever the buffer already holds. This lets a "&lt;" or "&lt;!..." prefix that turned
        /// out not to be markup stay at the front of the text. The current character is always
        /// taken, even when it is '&lt;'.
        /// </summary>
        private HtmlText ReadText()
        {
            if (text == null)
                return null;

            do
            {
                text.Append((char)reader.Current);
            }
            while (reader.ReadNext() && reader.Current != '<');
            if (text.Length <= 0)
                return null;

            return new HtmlText(text.ToString());
        }

        /// <summary>
        /// Reads an element's content verbatim up to its closing tag, matched case-insensitively
        /// and checked only when '&gt;' arrives. Example: if the buffer holds "a&lt;/script&gt;" at
        /// that point, 10 characters minus the 9 of the tag leaves "a". Without a closing tag,
        /// everything up to the end of input is returned.
        /// </summary>
        private HtmlText ReadRawText(string tagName)
        {
            tagName = "</" + tagName + ">";
            do
            {
                text.Append((char)reader.Current);
                if (reader.Current == '>' && text.EndsWith(tagName, StringComparison.OrdinalIgnoreCase))
                {
                    // Steps past the '>' so the next read starts after the closing tag.
                    reader.ReadNext();
                    if (text.Length - tagName.Length <= 0)
                        return null;

                    return new HtmlText(text.ToString(0, text.Length - tagName.Length));
                }
            }
            while (reader.ReadNext());
            if (text.Length <= 0)
                return null;

            return new HtmlText(text.ToString());
        }

        /// <summary>
        /// Builds a comment after ReadNodeType has classified it. The conditional forms "&lt;![if
        /// ...&gt;" and "&lt;![endif]&gt;" keep the buffer minus its leading "&lt;!" and end at the
        /// first '&gt;'. Other comments end at a '&gt;' preceded by "--"; for example, "&lt;!-- x
        /// --&gt;" yields " x ". An unterminated comment runs to the end of input.
        /// </summary>
        private HtmlComment ReadComment()
        {
            if (text != null && (text.StartsWith("<![if", StringComparison.OrdinalIgnoreCase) ||
                                 text.StartsWith("<![endif]", StringComparison.OrdinalIgnoreCase)))
            {
                text.Remove(0, 2);
                do
                {
                    if (reader.Current == '>')
                    {
                        reader.ReadNext();
                        return new HtmlComment(text.ToString());
                    }
                    text.Append((char)reader.Current);
                }
                while (reader.ReadNext());
                return new HtmlComment(text.ToString());
            }

            // For "<!--" the reader stands on the second '-', which is dropped; for the "<! " form
            // the whitespace is kept.
            text.ResetText();
            char ch = (char)reader.Current;
            if (ch.IsWhitespace())
                text.Append(ch);

            while (reader.ReadNext())
            {
                if (reader.Current == '>' && text.EndsWith("--", StringComparison.Ordinal))
                {
                    reader.ReadNext();
                    return new HtmlComment(text.ToString(0, text.Length - 2));
                }
                text.Append((char)reader.Current);
            }
            return new HtmlComment(text.ToString());
        }

        /// <summary>
        /// Reads the rest of a doctype after "&lt;!DOCTYPE": leading whitespace is skipped and
        /// content runs to the next '&gt;' or '&lt;', so "&lt;!DOCTYPE html&gt;" yields "html".
        /// </summary>
        private HtmlDocumentType ReadDocumentType()
        {
            reader.SkipWhitespace(true);
            text.ResetText();
            ReadNodeContent();
            if (reader.Current == '>')
                reader.ReadNext();

            return new HtmlDocumentType(text.ToString());
        }

        /// <summary>
        /// Called with the reader on the '[' after "&lt;![CDATA". The first ReadNext skips that
        /// '[', and content ends at a '&gt;' preceded by "]]", which is cut off.
        /// </summary>
        private HtmlCData ReadCData()
        {
            text.ResetText();
            while (reader.ReadNext())
            {
                if (reader.Current == '>' && text.EndsWith("]]", StringComparison.Ordinal))
                {
                    reader.ReadNext();
                    return new HtmlCData(text.ToString(0, text.Length - 2));
                }

                text.Append((char)reader.Current);
            }
            return new HtmlCData(text.ToString());
        }

        /// <summary>
        /// Splits "&lt;?target data?&gt;" into a target and data. The target ends at whitespace,
        /// '/' or '&gt;', and one trailing '?' is dropped from the data, so "&lt;?xml
        /// version="1.0"?&gt;" gives target "xml". With an empty target the whole construct becomes
        /// a comment instead.
        /// </summary>
        private HtmlNode ReadProcessingInstruction()
        {
            // The reader is on the '?'; input ending right after it is an error.
            if (!reader.ReadNext())
                throw new EndOfStreamException();

            text.ResetText();
            ReadNodeTag();
            string target = text.ToString();
            reader.SkipWhitespace(true);
            text.ResetText();
            ReadNodeContent();
            if (reader.Current == '>')
                reader.ReadNext();

            string data = text.Length > 0 && text[text.Length - 1] == '?'
                ? text.ToString(0, text.Length - 1)
                : text.ToString();

            return !string.IsNullOrEmpty(target) ? (HtmlNode)new HtmlProcessingInstruction(target, data) : new HtmlComment("? " + data + "?");
        }

        /// <summary>
        /// Reads a start tag, its attributes and, unless the tag is self-closed or void, its
        /// content, so the element is complete when returned. Of duplicate attributes only the
        /// first is kept. Content goes through ReadElementRaw for raw-text elements or a nested
        /// ReadElementNodes for all others.
        /// </summary>
        private HtmlElement ReadElement()
        {
            // On a retry the tag name is still in the buffer from the call that deferred it.
            if (retryReadingElement)
                retryReadingElement = false;
            else
            {
                text.ResetText();
                ReadNodeTag();
            }
            string tagName = text.ToString();
            HtmlElement openElement = openElements.Peek();
            // A row cannot hold another row: returning null with endTagName "tr" makes the caller
            // close the open row, and this start tag is read again on the next call.
            if (tagName == "tr" && openElement != null && openElement.TagName == tagName)
            {
                retryReadingElement = true;
                endTagName = tagName;
                return null;
            }

            HtmlElement element = new HtmlElement(tagName);

            while (true)
            {
                reader.SkipWhitespace(true);
                string name = null;
                string value = null;
                if (!reader.ReadAttribute(text, out name, out value))
                    break;

                if (!element.HasAttribute(name))
                    element.SetAttribute(name, value);
            }

            // Scans to the closing '>' while remembering the character before it; "<div/>" returns
            // a childless div because '/' precedes the '>'.
            int previous = 0;
            do
            {
                if (reader.Current == '>')
                {
                    reader.ReadNext();
                    // A self-closed tag and a void element both return here with no children; any
                    // other tag breaks out to read its content.
                    if (previous != '/' && !element.IsVoid)
                        break;

                    return element;
                }
                previous = reader.Current;
            }
            while (reader.ReadNext());

            // Reached by the break above, or when input ends before any '>'.
            if (element.TagName.IsRawTextElement())
                ReadElementRaw(element);
            else
                ReadElementNodes(element);

            return element;
        }

        private void ReadElementRaw(HtmlElement element)
        {
            HtmlNode text = ReadRawText(element.TagName);
            if (text != null)
                element.Nodes.Add(text);
        }

        /// <summary>
        /// Reads an end tag's name from after "&lt;/" up to '&gt;' or '&lt;', and the final
        /// ReadNext steps past the '&gt;'. ReadNodeInternal trims and lowercases the result, so
        /// "&lt;/DIV &gt;" becomes "div".
        /// </summary>
        private string ReadElementEnd()
        {
            if (!reader.ReadNext())
                throw new EndOfStreamException();

            text.ResetText();
            ReadNodeContent();
            reader.ReadNext();
            return text.ToString();
        }

        /// <summary>
        /// Returns true only when the reader is on '&lt;', leaving "&lt;" in the buffer and the
        /// reader on the next character. Any other character resets the buffer for ReadText, while
        /// end of input (-1) sets the buffer to null.
        /// </summary>
        private bool ReadNodeStart()
        {
            var current = reader.Current;
            if (current == -1)
            {
                text = null;
                return false;
            }
            if (current == '<')
            {
                text.ResetText();
                text.Append('<');
                reader.ReadNext();
                return true;
            }
            text.ResetText();
            return false;
        }

        /// <summary>
        /// Appends a tag name or PI target to the buffer, stopping without consuming at space, tab,
        /// CR, LF, '/' or '&gt;'; running out of input inside the name throws.
        /// </summary>
        private void ReadNodeTag()
        {
            do
            {
                switch (reader.Current)
                {
                    case ' ':
                    case '/':
                    case '>':
                    case '\r':
                    case '\n':
                    case '\t':
                        return;
                    default:
                        text.Append((char)reader.Current);
                        if (!reader.ReadNext())
                            throw new EndOfStreamException();

                        continue;
                }
            }
            while (true);
        }

        /// <summary>
        /// Classifies markup after "&lt;!" by matching the buffer at fixed character counts: at a
        /// given state, the buffer holds '&lt;' plus that many characters. At state 8, for example,
        /// it holds "&lt;!" plus seven characters, enough to recognise "&lt;!DOCTYPE" or
        /// "&lt;![endif]". Whitespace before any match makes the markup plain text, and the
        /// characters read so far stay in the buffer for ReadText.
        /// </summary>
        private HtmlNodeType ReadNodeType()
        {
            var state = 0;
            do
            {
                switch (state++)
                {
                    case 1:
                        if (((char)reader.Current).IsWhitespace() && text.EndsWith("!", StringComparison.OrdinalIgnoreCase))
                            return HtmlNodeType.Comment;

                        break;
                    case 2:
                        if (reader.Current == '-' || ((char)reader.Current).IsWhitespace())
                            if (text.EndsWith("!-", StringComparison.OrdinalIgnoreCase))
                                return HtmlNodeType.Comment;

                        break;
                    case 4:
                        if (((char)reader.Current).IsWhitespace() && text.EndsWith("![if", StringComparison.OrdinalIgnoreCase))
                            return HtmlNodeType.Comment;

                        break;
                    case 7:
                        if (reader.Current == '[' && text.EndsWith("![CDATA", StringComparison.OrdinalIgnoreCase))
                            return HtmlNodeType.CData;

                        break;
                    case 8:
                        if (text.EndsWith("!DOCTYPE", StringComparison.OrdinalIgnoreCase))
                            return HtmlNodeType.DocumentType;

                        if (text.EndsWith("![endif]", StringComparison.OrdinalIgnoreCase))
                            return HtmlNodeType.Comment;

                        break;
                }
                if (((char)reader.Current).IsWhitespace())
                    return HtmlNodeType.Text;

                text.Append((char)reader.Current);
            }
            while (reader.ReadNext());
            return HtmlNodeType.Text;
        }

        /// <summary>
        /// Appends characters up to '&lt;' or '&gt;' without consuming either. At '&gt;' one
        /// trailing '/' is removed, so an end tag written "&lt;/br/&gt;" yields "br". Returns
        /// quietly at end of input.
        /// </summary>
        private void ReadNodeContent()
        {
            do
            {
                switch (reader.Current)
                {
                    case '<':
                        return;
                    case '>':
                        if (text.Length > 0 && text[text.Length - 1] == '/')
                            text.Length--;

                        return;
                    default:
                        text.Append((char)reader.Current);
                        if (!reader.ReadNext())
                            return;

                        break;
                }
            }
            while (true);
        }

        /// <summary>
        /// Reads one node. It returns null in three cases: at end of input; after an end tag or
        /// implicit end, with endTagName set; and for a deferred "tr" start tag.
        /// </summary>
        private HtmlNode ReadNodeInternal()
        {
            endTagName = null;
            if (retryReadingElement)
                return ReadElement();

            // Checked before anything is consumed, so the tag that triggered the implicit end is
            // read again under the parent.
            if (IsImplicitElementEnd())
                return null;

            if (!ReadNodeStart())
                return ReadText();

            // A '<' as the last character is an error.
            if (reader.Current == -1)
                throw new EndOfStreamException();

            var ch = (char)reader.Current;
            // Only a letter after '<' starts an element; any other character not matched below
            // keeps the markup as text.
            if (char.IsLetter(ch))
                return ReadElement();
            switch (ch)
            {
                case '!':
                    switch (ReadNodeType())
                    {
                        case HtmlNodeType.Comment:
                            return ReadComment();
                        case HtmlNodeType.DocumentType:
                            return ReadDocumentType();
                        case HtmlNodeType.CData:
                            return ReadCData();
                        default:
                            return ReadText();
                    }
                // End tags are reported only through endTagName.
                case '/':
                    endTagName = ReadElementEnd().Trim().ToLowerInvariant();
                    return null;
                case '?':
                    return ReadProcessingInstruction();
            }
            return ReadText();
        }

        /// <summary>
        /// Compares the characters from reader.Peek(15) with the prefixes listed for the innermost
        /// open element. For example, with a "p" open and "&lt;div class=...&gt;" next, the
        /// "&lt;div" prefix matches and endTagName becomes "p".
        /// </summary>
        private bool IsImplicitElementEnd()
        {
            HtmlElement current = openElements.Peek();
            if (current == null || !implicitTagEndings.ContainsKey(current.TagName))
                return false;

            string nextElementPrefix = new string(reader.Peek(15).Select(i => (char)i).ToArray());
            if (implicitTagEndings[current.TagName].Any(tag => nextElementPrefix.StartsWith(tag)))
            {
                endTagName = current.TagName;
                return true;
            }

            return false;
        }

        /// <summary>
        /// Copies the tag name and attributes but no children; used to reopen an element left on
        /// the open stack.
        /// </summary>
        private static HtmlElement PartiallyCloneElement(HtmlElement element)
        {
            var newElement = new HtmlElement(element.TagName);
            foreach (var attribute in element.Attributes)
            {
                newElement.SetAttribute(attribute.Key, attribute.Value);
            }
            return newElement;
        }

        /// <summary>
        /// Returns true when ReadElementNodes should stop reading into element. A void end tag such
        /// as "&lt;/br&gt;" adds an empty element of that name, and reading goes on. A matching end
        /// tag pops element and clears endTagName. An end tag naming some other open element
        /// returns true with endTagName still set, so enclosing calls handle it; one naming no open
        /// element is ignored.
        /// </summary>
        private bool CloseElement(HtmlElement element)
        {
            if (endTagName.IsVoidElement())
            {
                element.Nodes.Add(new HtmlElement(endTagName));
                return false;
            }
            if (endTagName == element.TagName)
            {
                openElements.Pop(element);
                endTagName = null;
            }
            else if (!openElements.Contains(endTagName))
                return false;

            return true;
        }

        /// <summary>
        /// Reads child nodes into element until its end tag, an end tag for an enclosing element,
        /// an implicit end, or the end of input. Pushing element first makes it the innermost
        /// element for nested reads and for IsImplicitElementEnd.
        /// </summary>
        public void ReadElementNodes(HtmlElement element)
        {
            openElements.Push(element);
            HtmlNode node;
            while ((node = ReadNodeInternal()) != null || endTagName != null)
            {
                if (node != null)
                {
                    switch (node.NodeType)
                    {
                        case HtmlNodeType.DocumentType:
                            break;
                        case HtmlNodeType.Element:
                            var elementNode = (HtmlElement)node;
                            // The table is formatted before it joins element, so the formatter's
                            // purge slot is element's current child count, which puts pulled-out
                            // content ahead of the table.
                            if (validateTables && elementNode.TagName == "table")
                                new HtmlTableFormatter(elementNode, element).Format();

                            element.Nodes.Add(node);
                            break;
                        case HtmlNodeType.Text:
                            element.AddTextNode((HtmlText)node);
                            break;
                        default:
                            element.Nodes.Add(node);
                            break;
                    }
                }

                if (endTagName != null && CloseElement(element))
                    break;

                // When another element is left on top of the stack, it is popped, and a childless
                // copy carrying its attributes is read as a new child of element. The end tag that
                // stopped the copy is then checked against element again.
                if (!ReferenceEquals(openElements.Peek(), element))
                {
                    var partiallyClonedElement = PartiallyCloneElement(openElements.Pop());
                    ReadElementNodes(partiallyClonedElement);
                    element.Nodes.Add(partiallyClonedElement);
                    if (endTagName != null && CloseElement(element))
                        break;
                }
            }
        }

        /// <summary>
        /// Top-level counterpart of ReadElementNodes: an end tag at this level comes back as an
        /// empty element of that name, so null means end of input. Tables here have no parent, so
        /// content the formatter pulls out of them is removed and not kept anywhere.
        /// </summary>
        public HtmlNode ReadNode()
        {
            HtmlNode node = ReadNodeInternal();

            if (node == null && endTagName != null)
                return new HtmlElement(endTagName);

            if (validateTables && node != null && node.NodeType == HtmlNodeType.Element && ((HtmlElement)node).TagName == "table")
                new HtmlTableFormatter((HtmlElement)node, null).Format();

            return node;
        }

        /// <summary>
        /// Builds a document from every top-level node. The doctype text is copied, elements are
        /// routed by AddDocumentElement, and non-whitespace text and CDATA go to the body; other
        /// node types, such as comments, are not added.
        /// </summary>
        public HtmlDocument ReadDocument(IResourceResolver resourceResolver, string mediaType)
        {
            HtmlDocument document = new HtmlDocument(resourceResolver, mediaType);
            HtmlNode node;
            while ((node = ReadNode()) != null)
            {
                switch (node.NodeType)
                {
                    case HtmlNodeType.DocumentType:
                        document.DocumentType.DocumentType = ((HtmlDocumentType)node).DocumentType;
                        break;
                    case HtmlNodeType.Element:
                        AddDocumentElement((HtmlElement)node, document);
                        break;
                    case HtmlNodeType.Text:
                        if (!((HtmlText)node).Text.IsWhitespaceText())
                            document.Body.Nodes.Add(node);
                        break;
                    case HtmlNodeType.CData:
                        document.Body.Nodes.Add(node);
                        break;
                }
                // After an end tag, one open element is popped.
                if (endTagName != null)
                {
                    openElements.Pop();
                    endTagName = null;
                }
            }

            // Whitespace-only text is dropped from the head. Iterating backwards keeps removals
            // from shifting indexes not yet visited.
            for (int i = document.Head.Nodes.Count - 1; i >= 0; i--)
            {
                node = document.Head.Nodes[i];
                if (node.NodeType == HtmlNodeType.Text && ((HtmlText)node).Text.IsWhitespaceText())
                    document.Head.Nodes.RemoveAt(i);
            }

            return document;
        }

        /// <summary>
        /// True when any ancestor, not counting the element itself, is a body element, compared
        /// case-insensitively.
        /// </summary>
        private static bool IsBodyChild(HtmlElement element)
        {
            while ((element = element.Parent as HtmlElement) != null)
            {
                if (element.TagName.Equals("body", StringComparison.OrdinalIgnoreCase))
                    return true;
            }
            return false;
        }

        /// <summary>
        /// Routes an element into the document. The contents of html, head and body elements are
        /// merged into the document's own elements when those already exist. Metadata tags go to
        /// the head, script goes wherever its ancestry places it, and everything else goes to the
        /// body.
        /// </summary>
        private static void AddDocumentElement(HtmlElement element, HtmlDocument document)
        {
            switch (element.TagName)
            {
                // The children of html are routed one by one, and its text goes to the body.
                case "html":
                    UpdateDocumentElement(document, element, document.Html, document.Body);
                    break;
                case "head":
                    // Without an existing head, the parsed head element itself is inserted first
                    // in html. Otherwise its children are merged and its text is dropped, because
                    // no text holder is given.
                    if (!document.HasHead)
                        document.Html.Nodes.Insert(0, element);
                    else
                        UpdateDocumentElement(document, element, document.Head, null);
                    break;
                case "body":
                    // A second body keeps its whitespace text when merged.
                    if (!document.HasBody)
                        document.Html.Nodes.Add(element);
                    else
                        UpdateDocumentElement(document, element, document.Body, document.Body, false);
                    break;
                case "title":
                case "base":
                case "link":
                case "meta":
                case "style":
                    document.Head.Nodes.Add(element);
                    break;
                case "script":
                    if (IsBodyChild(element))
                        document.Body.Nodes.Add(element);
                    else
                        document.Head.Nodes.Add(element);
                    break;
                default:
                    document.Body.Nodes.Add(element);
                    break;
            }
        }

        /// <summary>
        /// Merges newElement into current. Child elements are routed again through
        /// AddDocumentElement, and other non-text nodes go to current. Text goes to textHolder, but
        /// is skipped when textHolder is null, or when it is whitespace-only and ignoreWhitespace
        /// is set. Attributes are set on current.
        /// </summary>
        private static void UpdateDocumentElement(HtmlDocument document, HtmlElement newElement, HtmlElement current,
            HtmlElement textHolder, bool ignoreWhitespace = true)
        {
            foreach (var node in newElement.Nodes)
            {
                switch (node.NodeType)
                {
                    case HtmlNodeType.Element:
                        AddDocumentElement((HtmlElement)node, document);
                        break;
                    case HtmlNodeType.Text:
                        if (textHolder != null && (!ignoreWhitespace || !((HtmlText)node).Text.IsWhitespaceText()))
                            textHolder.Nodes.Add(node);
                        break;
                    default:
                        current.Nodes.Add(node);
                        break;
                }
            }
            foreach (var attribute in newElement.Attributes)
            {
                current.SetAttribute(attribute.Key, attribute.Value);
            }
        }
    }
}
