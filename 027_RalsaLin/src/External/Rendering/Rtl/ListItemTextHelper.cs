/*
 * Rewrites the visible text of a list item: every Text run inside the item's FormattedText
 * elements has its trailing punctuation moved to the front. Correct gathers the runs and
 * CorrectString rewrites each one independently.
 */
using ExDocument.Layout.Rendering;
using External.Rendering.DocumentObjectModel;
using RalsaLin.Drawing;
using System.Linq;
using FormattedText = External.Rendering.DocumentObjectModel.FormattedText;
using System;
using ExDocument.Layout.Rendering.Lines;

namespace External.Rendering.Rtl
{
    class ListItemTextHelper
    {
        public static void Correct(ListItem listItem) {
            var textElements = listItem.
                        Elements.
                        OfType<FormattedText>().
                        SelectMany(t => t.Elements.OfType<Text>()).
                        ToList();
                foreach (var text in textElements)
                {
                    text.Content = CorrectString(text.Content);
                }
        }

        static string CorrectString(string textContent)
        {
            // A trailing period moves to the front, so "1." becomes ".1". A trailing ")" is
            // replaced by a leading "(", so "a)" becomes "(a". Only the last character is checked,
            // and any other text is returned unchanged.
            if (textContent.EndsWith("."))
                return "." + textContent.Substring(0, textContent.Length - 1);
            if (textContent.EndsWith(")"))
                return "(" + textContent.Substring(0, textContent.Length - 1);
            return textContent;
        }
    }
}
