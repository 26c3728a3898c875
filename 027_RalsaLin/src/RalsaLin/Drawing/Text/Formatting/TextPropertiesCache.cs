/*
 * Interns paragraph properties, run properties and decorations, so each Cache call returns one
 * shared instance per distinct value as judged by the types' Equals and GetHashCode. On a miss it
 * stores a new copy built from cached nested parts rather than the caller's object. Equal nested
 * values are therefore shared too, and later changes to the argument leave the stored key alone.
 */
using System.Collections.Generic;

namespace RalsaLin.Drawing.Text.Formatting
{
    internal sealed class TextPropertiesCache
    {
        readonly Dictionary<TextParagraphProperties, TextParagraphProperties> paragraphPropertiesCache = new Dictionary<TextParagraphProperties, TextParagraphProperties>();
        readonly Dictionary<TextRunProperties, TextRunProperties> runPropertiesCache = new Dictionary<TextRunProperties, TextRunProperties>();
        readonly Dictionary<TextDecoration, TextDecoration> textDecorationCache = new Dictionary<TextDecoration, TextDecoration>();

        internal TextParagraphProperties Cache(TextParagraphProperties value)
        {
            if (!paragraphPropertiesCache.TryGetValue(value, out var result))
            {
                result = new TextParagraphProperties(Cache(value.TextProperties), value.FlowDirection, value.TextAlignment, value.Indent, value.LineHeight);
                paragraphPropertiesCache.Add(result, result);
            }

            return result;
        }

        internal TextRunProperties Cache(TextRunProperties value)
        {
            if (!runPropertiesCache.TryGetValue(value, out var result))
            {
                result = new TextRunProperties(value.Typeface, value.Size, value.Language, value.Color, value.TypographyFeatures, Cache(value.Underline), Cache(value.Strikethrough));
                runPropertiesCache.Add(result, result);
            }

            return result;
        }

        /// <summary>
        /// Decorations are stored as given, not copied; null passes straight through without
        /// touching the dictionary.
        /// </summary>
        TextDecoration Cache(TextDecoration value)
        {
            if (value == null)
            {
                return null;
            }

            if (!textDecorationCache.TryGetValue(value, out var result))
            {
                result = value;
                textDecorationCache.Add(result, result);
            }

            return result;
        }
    }
}
