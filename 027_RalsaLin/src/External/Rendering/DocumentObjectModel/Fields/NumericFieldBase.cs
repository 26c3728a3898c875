/*
 * Shared base for fields whose text is a number, such as page, section and sequence counters. The
 * public GetValue seeds the page setup, format, chapter and number, and lets the subclass override
 * fill or replace them through ref parameters before it builds the text. The sealed Format,
 * Render, MeasureWidth and AppendWordPart overrides route every such field through the same
 * numeric-field methods of the renderer and hyphenator.
 */
using System;
using External.Rendering.Hyphenation;
using RalsaLin.Drawing;

namespace External.Rendering.DocumentObjectModel.Fields
{
    internal abstract class NumericFieldBase : ParagraphElementLeaf
    {
        private string formatString;

        /// <summary>
        /// Only these five strings pass validation. Null is not in the list, so assigning null
        /// throws, even though the field itself starts as null.
        /// </summary>
        private static string[] validFormatStrings = { "", "ROMAN", "roman", "ALPHABETIC", "alphabetic" };
        private static bool IsValidFormat(string format)
        {
            return Array.IndexOf(validFormatStrings, format) >= 0;
        }

        public string FormatString
        {
            get
            {
                return formatString;
            }
            set
            {
                if (!IsValidFormat(value))
                    throw new ArgumentException(string.Format("'{0}' is not a valid numeric field format.", value));
                formatString = value;
            }
        }

        public string NumberFormat { get; set; }

        public object Source { get; set; }

        protected abstract string GetValue(bool isRenderingPhase, FieldInfos fieldInfos, FormattedDocument formattedDocument, ref PageSetup pageSetup, ref string pageNumberFormat, ref string chapter, ref int number);

        public string GetValue(bool isRenderingPhase, FieldInfos fieldInfos, FormattedDocument formattedDocument)
        {
            PageSetup pageSetup = this.GetAncestor<Section>()?.PageSetup;
            string pageNumberFormat = this.FormatString;
            string chapter = null;
            // Starts at -1. An override that finds nothing to count can leave it there and report
            // that through its return value.
            int number = -1;

            var error = GetValue(isRenderingPhase, fieldInfos, formattedDocument, ref pageSetup, ref pageNumberFormat, ref chapter, ref number);

            // A non-null result from the override, such as "XX" or an empty string, becomes the
            // field text as it is and skips number formatting.
            if (error != null)
                return error;

            // With chapter "2", separator "-" and number 5, the text is "2-" followed by 5
            // formatted with the page number format and NumberFormat.
            if (pageSetup?.ChapterNumberSeparator != null && !string.IsNullOrEmpty(chapter))
                return chapter + pageSetup.ChapterNumberSeparator + NumberFormatter.Format(number, pageNumberFormat, NumberFormat);

            return NumberFormatter.Format(number, pageNumberFormat, NumberFormat);
        }

        public sealed override ParagraphRenderer.FormatResult Format(ParagraphRenderer renderer)
        {
            return renderer.FormatNumericField(this);
        }

        public sealed override void Render(ParagraphRenderer renderer, DrawingContext drawingContext)
        {
            renderer.RenderNumericField(drawingContext, this);
        }

        public sealed override double MeasureWidth(ParagraphRenderer renderer)
        {
            return renderer.MeasureNumericField(this);
        }

        public sealed override bool AppendWordPart(Hyphenator hyphenator)
        {
            return hyphenator.AppendNumericField(this);
        }
    }
}
