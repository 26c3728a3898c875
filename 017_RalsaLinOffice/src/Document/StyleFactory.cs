#region Using

using System;
using System.Collections.Generic;
using System.Linq;

#endregion Using

namespace RalsaLin.Office.Document
{
    static partial class StyleFactory
    {

        /*******************************************************************
         * STYLE DEFINITIONS
         ******************************************************************/
        private static readonly Dictionary<StyleTemplateType, StyleTemplate> styleDefinitions ;

        public static Style CreateStyle(StyleTemplateType templateType, DocumentModel document) {
            if( document == null ) {
                throw new ArgumentNullException("document");
            }
            // The returned style is not added to the document, but its base and linked styles may
            // be.
            return CloneTemplateStyle(styleDefinitions[templateType], document, false);
        }

        public static Style FindOrAddAdequateStyle(StyleTemplateType? styleType, DocumentModel document, bool isLinked = false) {
            // A null type returns null, which leaves BaseStyle unset for templates without a base.
            if( styleType == null ) {
                return null;
            }

            StyleTemplate template = styleDefinitions[styleType.Value];
            Style templateStyle = template.Style;

            if( document.Styles.Contains(templateStyle.Name) ) {
                var style = document.Styles[templateStyle.Name];
                if( style.StyleType == templateStyle.StyleType ) {
                    return style;
                }
                // Suffixes start at 1. If "Title1" and "Title2" are held by other style types,
                // name ends as "Title3", the first free name.
                int nameIndex = 0;
                string name ;
                //search for another style with appripriate name
                while( document.Styles.Contains(name = templateStyle.Name + (++nameIndex)) ) {
                    if( document.Styles[name].StyleType == templateStyle.StyleType ) {
                        return document.Styles[name];
                    }
                }
                style = CloneTemplateStyle(template, document, isLinked);
                style.Name = name;
                document.Styles.Add(style);
                return style ;
            }
            else {
                // if there is no such style add it
                Style style = CloneTemplateStyle(template, document, isLinked);
                document.Styles.Add(style);
                return style;
            }
        }

        private static Style CloneTemplateStyle(StyleTemplate template, DocumentModel document, bool isLinked) {
            Style style = template.CloneStyle() ;
            // Resolving the base first adds it to the document before this style. The recursion
            // ends at a template whose BaseStyle is null.
            style.BaseStyle = FindOrAddAdequateStyle(template.BaseStyle, document);

            //repair linked style reference
            if( !isLinked && !string.IsNullOrEmpty(style.Link) && !string.IsNullOrEmpty(style.Id) ) {
                //execute only when both link and id are set 
                //(in .docx file there should be alwayse both set in non-linked styles)
                var linked = document.Styles.FindStyleById(style.Link);
                if( linked == null ) {
                    //linked style does not exist in document but still we can create one
                    foreach( var t in styleDefinitions ) {
                        // Passing isLinked: true stops the partner from repairing its own link
                        // back to this style, which would recurse without end. Its Id is then set
                        // to the Link value, because a reused style may carry another Id.
                        if( t.Value.Style.Id == style.Link ) {
                            //find or add style with the same name as original template
                            linked = FindOrAddAdequateStyle(t.Key, document, isLinked: true);
                            //replace id in linked style
                            linked.Id = style.Link;
                            break;
                        }
                    }
                }
                //if we are unable to find/create linked style, just don't set it
                if( linked != null ) {
                    // Makes the pair point at each other.
                    linked.Link = style.Id;
                }
            }
            return style;
        }
    }
}
