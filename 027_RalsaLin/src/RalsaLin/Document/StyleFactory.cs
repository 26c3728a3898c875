/*
 * Builds document styles from a static table of templates keyed by StyleTemplateType. CreateStyle
 * returns a clone without adding it to the document. FindOrAddAdequateStyle reuses a document
 * style whose name and style type match, or adds a clone, renaming it when a different style type
 * holds the name. Cloning resolves the template's base style through the same lookup and pairs
 * linked styles by Id.
 */
using System;
using System.Collections.Generic;
using System.Linq;

namespace RalsaLin.Document
{
    internal static partial class StyleFactory
    {
        /// <summary>
        /// Indexing with a type that has no entry throws KeyNotFoundException.
        /// </summary>
        private static readonly Dictionary<StyleTemplateType, StyleTemplate> styleDefinitions;

        public static Style CreateStyle(StyleTemplateType templateType, DocumentModel document)
        {
            if (document == null)
            {
                throw new ArgumentNullException("document");
            }
            // The clone is not added to Styles, though its base and linked styles may be.
            return CloneTemplateStyle(styleDefinitions[templateType], document, false);
        }

        /// <summary>
        /// Looks in style collection for a style that corresponds to requested style layout
        /// </summary>
        public static Style FindOrAddAdequateStyle(StyleTemplateType? styleType, DocumentModel document, bool isLinked = false)
        {
            if (styleType == null)
            {
                return null;
            }
            var template = styleDefinitions[styleType.Value];
            var defaultStyle = template.Style;

            if (document.Styles.Contains(defaultStyle.Name))
            {
                var style = document.Styles[defaultStyle.Name];
                if (style.StyleType == defaultStyle.StyleType)
                {
                    return style;
                }
                // Probes numbered names: if "Title" is held by another style type, tries "Title1",
                // "Title2"… and returns the first of matching type, else clones under the first
                // free name.
                var index = 0;
                string styleName;

                while (true)
                {
                    styleName = defaultStyle.Name + (++index);
                    if (document.Styles.Contains(styleName))
                    {
                        if (document.Styles[styleName].StyleType != defaultStyle.StyleType)
                        {
                            continue;
                        }
                        return document.Styles[styleName];
                    }
                    break;
                }
                var clonedStyle = CloneTemplateStyle(template, document, isLinked);
                clonedStyle.Name = styleName;
                document.Styles.Add(clonedStyle);
                return clonedStyle;
            }

            var newStyle = CloneTemplateStyle(template, document, isLinked);
            document.Styles.Add(newStyle);
            return newStyle;
        }

        private static Style CloneTemplateStyle(StyleTemplate template, DocumentModel document, bool isLinked)
        {
            var style = template.CloneStyle();

            style.BaseStyle = FindOrAddAdequateStyle(template.BaseStyle, document);
            // isLinked is true when building a link partner, which stops it from looking up its
            // own partner in turn.
            if (!isLinked && !String.IsNullOrEmpty(style.Link) && !String.IsNullOrEmpty(style.Id))
            {
                var linkedStyle = document.Styles.FindStyleById(style.Link);
                if (linkedStyle == null)
                {
                    foreach (var styleTemplate in styleDefinitions)
                    {
                        if (styleTemplate.Value.Style.Id == style.Link)
                        {
                            linkedStyle = FindOrAddAdequateStyle(styleTemplate.Key, document, true);
                            // Sets the Id so later FindStyleById lookups for this link find the
                            // partner.
                            linkedStyle.Id = style.Link;
                            break;
                        }
                    }
                }
                if (linkedStyle != null)
                {
                    // Completes the pair so each style's Link names the other's Id.
                    linkedStyle.Link = style.Id;
                }
            }
            return style;
        }
    }
}
