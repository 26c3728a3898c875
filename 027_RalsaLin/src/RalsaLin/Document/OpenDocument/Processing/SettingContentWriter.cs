/*
 * Writes the settings part as a single office:document-settings element. The element declares the
 * standard OpenDocument namespace prefixes and version 1.3 and holds no child settings.
 */
using System;

namespace RalsaLin.Document.OpenDocument.Processing
{
    internal static class SettingContentWriter
    {
        /// <summary>
        /// The output is built from literal values alone, so each call writes the same element
        /// whatever document the context holds.
        /// </summary>
        public static void WriteDocumentSettings(OdtXmlTextWriter writer, OdtWriterContext context)
        {
            // The element is opened, given only attributes, and closed in one chain, so nothing is
            // nested in it. Config entries would have to be written before EndElement to end up
            // inside it. The dc, meta, office and xlink prefixes repeat the URIs that
            // MetaContentWriter declares on its own root. Each part is a separate XML document and
            // must declare every prefix it uses.
            writer
                .StartElement(XmlnsPrefix.Office + ":document-settings")
                .WithAttribute("xmlns:anim", "urn:oasis:names:tc:opendocument:xmlns:animation:1.0")
                .WithAttribute("xmlns:chart", "urn:oasis:names:tc:opendocument:xmlns:chart:1.0")
                .WithAttribute("xmlns:config", "urn:oasis:names:tc:opendocument:xmlns:config:1.0")
                .WithAttribute("xmlns:db", "urn:oasis:names:tc:opendocument:xmlns:database:1.0")
                .WithAttribute("xmlns:dc", "http://purl.org/dc/elements/1.1/")
                .WithAttribute("xmlns:dr3d", "urn:oasis:names:tc:opendocument:xmlns:dr3d:1.0")
                .WithAttribute("xmlns:draw", "urn:oasis:names:tc:opendocument:xmlns:drawing:1.0")
                .WithAttribute("xmlns:fo", "urn:oasis:names:tc:opendocument:xmlns:xsl-fo-compatible:1.0")
                .WithAttribute("xmlns:form", "urn:oasis:names:tc:opendocument:xmlns:form:1.0")
                .WithAttribute("xmlns:grddl", "http://www.w3.org/2003/g/data-view#")
                .WithAttribute("xmlns:math", "http://www.w3.org/1998/Math/MathML")
                .WithAttribute("xmlns:meta", "urn:oasis:names:tc:opendocument:xmlns:meta:1.0")
                .WithAttribute("xmlns:number", "urn:oasis:names:tc:opendocument:xmlns:datastyle:1.0")
                .WithAttribute("xmlns:office", "urn:oasis:names:tc:opendocument:xmlns:office:1.0")
                .WithAttribute("xmlns:presentation", "urn:oasis:names:tc:opendocument:xmlns:presentation:1.0")
                .WithAttribute("xmlns:script", "urn:oasis:names:tc:opendocument:xmlns:script:1.0")
                .WithAttribute("xmlns:smil", "urn:oasis:names:tc:opendocument:xmlns:smil-compatible:1.0")
                .WithAttribute("xmlns:style", "urn:oasis:names:tc:opendocument:xmlns:style:1.0")
                .WithAttribute("xmlns:svg", "urn:oasis:names:tc:opendocument:xmlns:svg-compatible:1.0")
                .WithAttribute("xmlns:table", "urn:oasis:names:tc:opendocument:xmlns:table:1.0")
                .WithAttribute("xmlns:text", "urn:oasis:names:tc:opendocument:xmlns:text:1.0")
                .WithAttribute("xmlns:xforms", "http://www.w3.org/2002/xforms")
                .WithAttribute("xmlns:xhtml", "http://www.w3.org/1999/xhtml")
                .WithAttribute("xmlns:xlink", "http://www.w3.org/1999/xlink")
                .WithAttribute(XmlnsPrefix.Office + ":version", "1.3")
                .EndElement();
        }
    }
}
