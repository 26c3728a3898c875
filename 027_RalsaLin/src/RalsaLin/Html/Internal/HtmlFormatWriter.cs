/*
 * Serialises an HTML node tree to a text writer by switching on NodeType in WriteNode; node types
 * not listed there produce no output. Formatting is on unless WriteOptions.DisableFormatting is
 * set. With formatting, each child of an element goes on its own line one indent level deeper, and
 * the closing tag goes on a new line at the parent's level. An element whose only child is text
 * stays on one line, so <ul><li>a</li></ul> comes out as "<ul>", "    <li>a</li>", "</ul>". Text
 * and attribute values are HTML-encoded, while comment, doctype, CDATA and processing-instruction
 * content is written as stored.
 */
using System;
using System.CodeDom.Compiler;
using System.Collections.Generic;
using System.IO;

namespace RalsaLin.Html.Internal
{
    internal sealed class HtmlFormatWriter
    {
        private readonly IndentedTextWriter writer;
        private readonly bool formatted;
        /// <summary>
        /// Wraps a plain writer with a four-space indent and the platform newline.
        /// </summary>
        public HtmlFormatWriter(TextWriter writer, WriteOptions options)
            : this(new IndentedTextWriter(writer, "    ") { NewLine = Environment.NewLine }, options)
        { }
        public HtmlFormatWriter(IndentedTextWriter writer, WriteOptions options)
        {
            this.writer = writer;
            // Formatting stays on for any flag combination that lacks DisableFormatting.
            formatted = (options & WriteOptions.DisableFormatting) == 0;
        }

        private void WriteElementAttributes(IEnumerable<KeyValuePair<string, string>> attributes)
        {
            foreach (var attribute in attributes)
            {
                writer.Write(' ');
                writer.Write(attribute.Key);
                // An empty value is written as a bare attribute name. Values are written
                // HTML-encoded, with double quotes encoded as well.
                if (attribute.Value != string.Empty)
                {
                    writer.Write("=\"");
                    writer.Write(attribute.Value.HtmlEncode());
                    writer.Write('"');
                }
            }
        }

        private void WriteElementNodes(HtmlElement node)
        {
            // A lone text child is written inline with no line breaks, even when formatting.
            if (node.Nodes.Count == 1 && node.Nodes[0].NodeType == HtmlNodeType.Text)
            {
                Write((HtmlText)node.Nodes[0]);
                return;
            }
            // Each child is preceded by a line break at the raised indent. The final line break
            // comes after the indent is lowered, so the closing tag lines up with the opening tag.
            if (formatted)
            {
                writer.Indent++;
                foreach (HtmlNode child in node.Nodes)
                {
                    writer.WriteLine();
                    WriteNode(child);
                }
                writer.Indent--;
                writer.WriteLine();
            }
            else
            {
                foreach (HtmlNode child in node.Nodes)
                {
                    WriteNode(child);
                }
            }
        }

        private void Write(HtmlText node)
        {
            writer.Write(node.Text.HtmlEncode());
        }

        private void Write(HtmlComment node)
        {
            writer.Write("<!--");
            writer.Write(node.Comment);
            writer.Write("-->");
        }

        private void Write(HtmlDocumentType node)
        {
            writer.Write("<!DOCTYPE ");
            writer.Write(node.DocumentType);
            writer.Write('>');
        }

        private void Write(HtmlCData node)
        {
            writer.Write("<![CDATA[");
            writer.Write(node.Data);
            writer.Write("]]>");
        }
        
        /// <summary>
        /// A space always separates target and data, and " ?&gt;" ends the instruction, so empty
        /// data still writes "&lt;?xml  ?&gt;".
        /// </summary>
        private void Write(HtmlProcessingInstruction node)
        {
            writer.Write("<?");
            writer.Write(node.Target);
            writer.Write(' ');
            writer.Write(node.Data);
            writer.Write(" ?>");
        }

        private void Write(HtmlElement node)
        {
            writer.Write('<');
            writer.Write(node.TagName);
            WriteElementAttributes(node.Attributes);
            // Void elements get no closing tag, and any children they hold are not written.
            if (node.IsVoid)
            {
                writer.Write('>');
                return;
            }
            // Non-void elements with no children are written as "<tag></tag>".
            if (node.Nodes.Count == 0)
                writer.Write("></" + node.TagName + ">");
            else
            {
                writer.Write('>');
                WriteElementNodes(node);
                writer.Write("</");
                writer.Write(node.TagName);
                writer.Write('>');
            }
        }

        /// <summary>
        /// Only the doctype and the html element are written.
        /// </summary>
        private void Write(HtmlDocument node)
        {
            Write(node.DocumentType);
            if (formatted)
                writer.WriteLine();

            Write(node.Html);
        }

        public void WriteNode(HtmlNode node)
        {
            switch (node.NodeType)
            {
                case HtmlNodeType.Text:
                    Write((HtmlText)node);
                    break;
                case HtmlNodeType.Comment:
                    Write((HtmlComment)node);
                    break;
                case HtmlNodeType.DocumentType:
                    Write((HtmlDocumentType)node);
                    break;
                case HtmlNodeType.CData:
                    Write((HtmlCData)node);
                    break;
                case HtmlNodeType.ProcessingInstruction:
                    Write((HtmlProcessingInstruction)node);
                    break;
                case HtmlNodeType.Element:
                    Write((HtmlElement)node);
                    break;
                case HtmlNodeType.Document:
                    Write((HtmlDocument)node);
                    break;
            }
        }

        /// <summary>
        /// Writes only the children, at the writer's current indent, separated by line breaks with
        /// none before the first child or after the last.
        /// </summary>
        public void WriteInnerHtml(HtmlElement node)
        {
            if (formatted)
            {
                var isFirst = true;
                foreach (HtmlNode child in node.Nodes)
                {
                    if (isFirst)
                        isFirst = false;
                    else
                        writer.WriteLine();

                    WriteNode(child);
                }
            }
            else
            {
                foreach (HtmlNode child in node.Nodes)
                {
                    WriteNode(child);
                }
            }
        }
    }
}
