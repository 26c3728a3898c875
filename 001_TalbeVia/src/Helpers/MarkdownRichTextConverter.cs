/*
 * Turns a small Markdown subset into WPF flow content or plain text. ToFlowDocument groups
 * normalized lines into bullet lists and paragraphs, and AppendInlineMarkdown scans each line one
 * character at a time, trying headers, links, dollar-delimited math, bold-italic, bold and italic
 * in a fixed order and recursing into their inner text. GetStablePart and GetUnstablePart split
 * text at its last blank line into the text before it and the text after it. Rendered links open
 * through the shell.
 */
using System;
using System.Collections.Generic;
using System.Diagnostics;
using System.Text.RegularExpressions;
using System.Windows;
using System.Windows.Documents;
using System.Windows.Media;
using System.Windows.Navigation;

namespace TalbeVia.Helpers;

public static class MarkdownRichTextConverter
{
    /// <summary>
    /// Blank lines only separate blocks. A run of consecutive bullet lines becomes one disc List,
    /// and a run of other non-blank lines becomes one paragraph with a LineBreak between lines.
    /// Example: "a\nb\n\n- x\n- y" yields a paragraph "a", break, "b", followed by a two-item list.
    /// </summary>
    public static FlowDocument ToFlowDocument(string markdown)
    {
        var document = new FlowDocument
        {
            PagePadding = new Thickness(0),
            TextAlignment = TextAlignment.Left
        };

        // Null or empty input still returns a document with its padding and alignment set.
        if (string.IsNullOrEmpty(markdown))
        {
            return document;
        }

        // Normalizing first makes CR LF and lone CR both count as line ends for the split.
        var normalized = NormalizeLines(markdown);
        var lines = normalized.Split('\n');
        var index = 0;

        while (index < lines.Length)
        {
            if (string.IsNullOrWhiteSpace(lines[index]))
            {
                index++;
                continue;
            }

            if (IsBulletLine(lines[index]))
            {
                var list = new List
                {
                    MarkerStyle = TextMarkerStyle.Disc,
                    Margin = new Thickness(20, 0, 0, 8)
                };

                while (index < lines.Length && IsBulletLine(lines[index]))
                {
                    var listItem = new Paragraph { Margin = new Thickness(0) };
                    AppendInlineMarkdown(listItem.Inlines, RemoveBulletPrefix(lines[index]));
                    list.ListItems.Add(new ListItem(listItem));
                    index++;
                }

                document.Blocks.Add(list);
                continue;
            }

            var paragraph = new Paragraph
            {
                Margin = new Thickness(0, 0, 0, 8)
            };

            // The loop also stops at a bullet line, so a list can follow text directly, with no
            // blank line between them.
            while (index < lines.Length && !string.IsNullOrWhiteSpace(lines[index]) && !IsBulletLine(lines[index]))
            {
                // A break goes only between lines, never before the first one.
                if (paragraph.Inlines.Count > 0)
                {
                    paragraph.Inlines.Add(new LineBreak());
                }

                AppendInlineMarkdown(paragraph.Inlines, lines[index]);
                index++;
            }

            document.Blocks.Add(paragraph);
        }

        return document;
    }

    public static string ToPlainText(string markdown)
    {
        if (string.IsNullOrEmpty(markdown))
        {
            return string.Empty;
        }

        var normalized = NormalizeLines(markdown);
        normalized = Regex.Replace(normalized, @"^#+\s*", "", RegexOptions.Multiline);
        // "  * item" becomes "- item". "*bold*" is untouched because the marker must be followed
        // by whitespace.
        normalized = Regex.Replace(normalized, @"^\s*[-*]\s+", "- ", RegexOptions.Multiline);
        normalized = Regex.Replace(normalized, @"\[(.*?)\]\((.*?)\)", "$1 ($2)");
        normalized = Regex.Replace(normalized, @"\*\*\*(.*?)\*\*\*", "$1");
        normalized = Regex.Replace(normalized, @"\*\*(.*?)\*\*", "$1");
        normalized = Regex.Replace(normalized, @"\*(.*?)\*", "$1");
        normalized = Regex.Replace(normalized, @"\$(.*?)\$", "$1"); // Remove LaTeX $
        return normalized.Trim();
    }

    /// <summary>
    /// Returns the normalized text before the last "\n\n", without the break, or empty when there
    /// is none. Example: "a\n\nb\n\nc" gives "a\n\nb".
    /// </summary>
    public static string GetStablePart(string markdown)
    {
        if (string.IsNullOrEmpty(markdown))
        {
            return string.Empty;
        }

        var normalized = NormalizeLines(markdown);
        var lastBreak = normalized.LastIndexOf("\n\n", StringComparison.Ordinal);
        return lastBreak >= 0 ? normalized[..lastBreak] : string.Empty;
    }

    /// <summary>
    /// Complement of GetStablePart: the text after the last "\n\n", or all of the normalized text
    /// when there is none. For "a\n\nb\n\nc" it gives "c", and the stable part, "\n\n" and this
    /// part rejoin to the normalized text.
    /// </summary>
    public static string GetUnstablePart(string markdown)
    {
        if (string.IsNullOrEmpty(markdown))
        {
            return string.Empty;
        }

        var normalized = NormalizeLines(markdown);
        var lastBreak = normalized.LastIndexOf("\n\n", StringComparison.Ordinal);
        return lastBreak >= 0 ? normalized[(lastBreak + 2)..] : normalized;
    }

    /// <summary>
    /// True only if some [label](url) has a non-empty label and a URL without spaces or ")" that
    /// parses as absolute. A relative target such as [x](page) does not count.
    /// </summary>
    public static bool ContainsMarkdownHyperlink(string markdown)
    {
        if (string.IsNullOrWhiteSpace(markdown))
        {
            return false;
        }

        foreach (Match match in Regex.Matches(markdown, @"\[(?<label>[^\]]+)\]\((?<url>[^)\s]+)\)"))
        {
            if (Uri.TryCreate(match.Groups["url"].Value, UriKind.Absolute, out _))
            {
                return true;
            }
        }

        return false;
    }

    public static bool TryGetMarkdownHyperlinkSpan(string markdown, int startIndex, out int endExclusive)
    {
        endExclusive = -1;
        if (string.IsNullOrWhiteSpace(markdown))
        {
            return false;
        }

        if (startIndex < 0 || startIndex >= markdown.Length || markdown[startIndex] != '[')
        {
            return false;
        }

        var labelEnd = markdown.IndexOf(']', startIndex + 1);
        if (labelEnd < 0 || labelEnd + 1 >= markdown.Length || markdown[labelEnd + 1] != '(')
        {
            return false;
        }

        var urlEnd = markdown.IndexOf(')', labelEnd + 2);
        if (urlEnd < 0)
        {
            return false;
        }

        // The URL is the text between "](" and the closing ")".
        var url = markdown.Substring(labelEnd + 2, urlEnd - labelEnd - 2);
        if (!Uri.TryCreate(url, UriKind.Absolute, out _))
        {
            return false;
        }

        endExclusive = urlEnd + 1;
        return true;
    }

    /// <summary>
    /// At each position the parsers run in a fixed order, and the first match consumes its span and
    /// moves index forward. Bold-italic runs before bold, and bold before italic, so "***" and "**"
    /// are not read as shorter markers. Characters that no parser claims each become a
    /// one-character Run, so an unmatched "*" or "$" stays visible as text.
    /// </summary>
    private static void AppendInlineMarkdown(InlineCollection inlines, string text)
    {
        var index = 0;
        while (index < text.Length)
        {
            if (TryParseHeader(text, ref index, out var headerInline))
            {
                inlines.Add(headerInline);
                continue;
            }

            if (TryParseHyperlink(text, ref index, out var linkInline))
            {
                inlines.Add(linkInline);
                continue;
            }

            if (TryParseLatex(text, ref index, out var latexInline))
            {
                inlines.Add(latexInline);
                continue;
            }

            if (TryParseBoldItalic(text, ref index, out var boldItalicInline))
            {
                inlines.Add(boldItalicInline);
                continue;
            }

            if (TryParseBold(text, ref index, out var boldInline))
            {
                inlines.Add(boldInline);
                continue;
            }

            if (TryParseItalic(text, ref index, out var italicInline))
            {
                inlines.Add(italicInline);
                continue;
            }

            inlines.Add(new Run(text[index].ToString()));
            index++;
        }
    }

    /// <summary>
    /// Matches up to six "#" followed by a space, at any position in the text and not only at line
    /// start. Seven hashes fail because the seventh is not a space. The content runs to the next
    /// newline or the end, is parsed recursively, made bold, and sized 15, 14, 13 or 12 for one,
    /// two, three or more hashes. Example: "## Hi" gives a bold 14-point "Hi".
    /// </summary>
    private static bool TryParseHeader(string text, ref int i, out Inline inline)
    {
        inline = null!;
        if (text[i] != '#') return false;

        var hashCount = 0;
        var pos = i;
        while (pos < text.Length && text[pos] == '#' && hashCount < 6)
        {
            hashCount++;
            pos++;
        }

        if (pos >= text.Length || text[pos] != ' ') return false;
        pos++; // Skip the space

        var nextNewline = text.IndexOf('\n', pos);
        if (nextNewline < 0) nextNewline = text.Length;

        var content = text.Substring(pos, nextNewline - pos);
        var span = new Span();
        AppendInlineMarkdown(span.Inlines, content);
        span.FontWeight = FontWeights.Bold;
        span.FontSize = hashCount == 1 ? 15 : hashCount == 2 ? 14 : hashCount == 3 ? 13 : 12;

        inline = span;
        // The newline itself is not consumed; the caller emits it as a plain Run.
        i = nextNewline; // Stop at newline
        return true;
    }

    /// <summary>
    /// A "$" and the next "$" enclose text shown in italic Consolas, with no Markdown parsing
    /// inside. "$$" yields an empty run, and a "$" with no closer falls through as plain text.
    /// </summary>
    private static bool TryParseLatex(string text, ref int i, out Inline inline)
    {
        inline = null!;
        if (text[i] != '$') return false;
        if (i + 1 >= text.Length) return false;

        var endIndex = text.IndexOf('$', i + 1);
        if (endIndex < 0) return false;

        var content = text.Substring(i + 1, endIndex - i - 1);
        var run = new Run(content)
        {
            FontFamily = new FontFamily("Consolas"),
            FontStyle = FontStyles.Italic
        };
        inline = run;
        i = endIndex + 1;
        return true;
    }

    /// <summary>
    /// Needs "**" and a later "**". The inner text is parsed recursively and wrapped in Bold.
    /// Example: "**a**" gives Bold "a" and advances i by 5.
    /// </summary>
    private static bool TryParseBold(string text, ref int i, out Inline inline)
    {
        inline = null!;
        if (i + 1 >= text.Length || text[i] != '*' || text[i + 1] != '*')
        {
            return false;
        }

        var closingMarker = FindClosingBoldMarker(text, i);
        if (closingMarker < 0)
        {
            return false;
        }

        var innerText = text.Substring(i + 2, closingMarker - i - 2);
        var innerInlines = new Span();
        AppendInlineMarkdown(innerInlines.Inlines, innerText);
        inline = new Bold(innerInlines);
        i = closingMarker + 2;
        return true;
    }

    /// <summary>
    /// Uses one Span carrying both weight and style, not nested Bold and Italic elements.
    /// </summary>
    private static bool TryParseBoldItalic(string text, ref int i, out Inline inline)
    {
        inline = null!;
        if (i + 2 >= text.Length || text[i] != '*' || text[i + 1] != '*' || text[i + 2] != '*')
        {
            return false;
        }

        var closingMarker = FindClosingBoldItalicMarker(text, i);
        if (closingMarker < 0)
        {
            return false;
        }

        var innerText = text.Substring(i + 3, closingMarker - i - 3);
        var innerInlines = new Span
        {
            FontWeight = FontWeights.Bold,
            FontStyle = FontStyles.Italic
        };
        AppendInlineMarkdown(innerInlines.Inlines, innerText);
        inline = innerInlines;
        i = closingMarker + 3;
        return true;
    }

    private static bool TryParseItalic(string text, ref int i, out Inline inline)
    {
        inline = null!;
        if (text[i] != '*')
        {
            return false;
        }

        if (i + 1 < text.Length && text[i + 1] == '*')
        {
            return false;
        }

        var closingMarker = FindClosingItalicMarker(text, i);
        if (closingMarker < 0)
        {
            return false;
        }

        var innerText = text.Substring(i + 1, closingMarker - i - 1);
        var innerInlines = new Span();
        AppendInlineMarkdown(innerInlines.Inlines, innerText);
        inline = new Italic(innerInlines);
        i = closingMarker + 1;
        return true;
    }

    /// <summary>
    /// Returns the first "**" starting at least two characters after the opener, so "****" closes
    /// at once with empty inner text.
    /// </summary>
    private static int FindClosingBoldMarker(string text, int startIndex)
    {
        var index = startIndex + 2;
        while (index < text.Length - 1)
        {
            if (text[index] == '*' && text[index + 1] == '*')
            {
                return index;
            }

            index++;
        }

        return -1;
    }

    /// <summary>
    /// Same search for "***", starting three characters after the opener.
    /// </summary>
    private static int FindClosingBoldItalicMarker(string text, int startIndex)
    {
        var index = startIndex + 3;
        while (index < text.Length - 2)
        {
            if (text[index] == '*' && text[index + 1] == '*' && text[index + 2] == '*')
            {
                return index;
            }

            index++;
        }

        return -1;
    }

    /// <summary>
    /// Returns the first single "*" after the opener and skips whole "**...**" pairs, so bold
    /// inside italic does not end it. An unclosed "**" makes the italic fail. Example: "*a **b**
    /// c*" jumps past the bold pair and closes at index 10.
    /// </summary>
    private static int FindClosingItalicMarker(string text, int startIndex)
    {
        var index = startIndex + 1;
        while (index < text.Length)
        {
            if (text[index] != '*')
            {
                index++;
                continue;
            }

            if (index + 1 < text.Length && text[index + 1] == '*')
            {
                var strongMarker = FindClosingBoldMarker(text, index);
                if (strongMarker < 0)
                {
                    return -1;
                }

                index = strongMarker + 2;
                continue;
            }

            return index;
        }

        return -1;
    }

    private static bool TryParseHyperlink(string text, ref int i, out Inline inline)
    {
        inline = null!;
        if (text[i] != '[')
        {
            return false;
        }

        var labelEnd = text.IndexOf(']', i + 1);
        if (labelEnd < 0 || labelEnd + 1 >= text.Length || text[labelEnd + 1] != '(')
        {
            return false;
        }

        var urlEnd = text.IndexOf(')', labelEnd + 2);
        if (urlEnd < 0)
        {
            return false;
        }

        var label = text.Substring(i + 1, labelEnd - i - 1);
        var url = text.Substring(labelEnd + 2, urlEnd - labelEnd - 2);
        if (!Uri.TryCreate(url, UriKind.Absolute, out var uri))
        {
            return false;
        }

        var hyperlink = new Hyperlink();
        AppendInlineMarkdown(hyperlink.Inlines, label);
        hyperlink.NavigateUri = uri;
        hyperlink.RequestNavigate += OnHyperlinkRequestNavigate;
        inline = hyperlink;
        i = urlEnd + 1;
        return true;
    }

    /// <summary>
    /// Opens http and https links with the shell's default handler and ignores other schemes. Start
    /// failures are swallowed, and the event is always marked handled.
    /// </summary>
    private static void OnHyperlinkRequestNavigate(object sender, RequestNavigateEventArgs e)
    {
        try
        {
            if (e.Uri.Scheme == Uri.UriSchemeHttp || e.Uri.Scheme == Uri.UriSchemeHttps)
            Process.Start(new ProcessStartInfo
            {
                FileName = e.Uri.AbsoluteUri,
                UseShellExecute = true
            });
        }
        catch
        {
        }

        e.Handled = true;
    }

    /// <summary>
    /// Leading whitespace is ignored and the marker must be followed by a space, so "  * item" is a
    /// bullet but "-x" and "*bold*" are not.
    /// </summary>
    private static bool IsBulletLine(string line)
    {
        var trimmed = line.TrimStart();
        return trimmed.StartsWith("- ") || trimmed.StartsWith("* ");
    }

    /// <summary>
    /// Strips the indentation, the marker and all whitespace after it: "  - item" becomes "item".
    /// </summary>
    private static string RemoveBulletPrefix(string line)
    {
        return Regex.Replace(line, @"^\s*[-*]\s+", "");
    }

    /// <summary>
    /// CR LF is replaced first so it becomes one "\n", not two. Lone CRs then become "\n", so
    /// "a\r\n\rb" turns into "a\n\nb".
    /// </summary>
    private static string NormalizeLines(string text)
    {
        return text.Replace("\r\n", "\n").Replace('\r', '\n');
    }
}
