/*
 * Holds a document as an ordered page collection that it owns, along with document-level section
 * visuals, properties, language and hyperlink base.
 */
using External.Fixed.Content;
using External.Fixed.StructureRecognition;
using System.Collections.Generic;
using System.Text;

namespace External.Fixed
{
    internal sealed class FixedDocument
    {
        public FixedPageCollection Pages { get; private set; }

        public VisualCollection<SectionVisual> Sections { get; set; }

        public ICollection<KeyValuePair<string, object>> Properties { get; set; }

        public string Language { get; set; }

        public string HyperlinkBase { get; set; }

        public FixedDocument(int pageCapacity)
        {
            // The page collection is bound to this document, so each page added to it records this
            // document as its owner.
            this.Pages = new FixedPageCollection(this, pageCapacity);
        }

        public override string ToString()
        {
            // The pages' texts are joined in order with no separator between them.
            var buffer = new StringBuilder();
            foreach (var page in this.Pages)
            {
                buffer.Append(page);
            }

            return buffer.ToString();
        }
    }
}
