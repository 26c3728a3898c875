using System;
using System.Linq;

namespace External.Fixed
{
    using System.Collections.Generic;
    using External.Fixed.StructureRecognition;

    /// <summary>
    /// Represents a fixed document for drawing and content operations and structure recognition results.
    /// </summary>
    sealed class FixedDocument
    {
        private FixedPageCollection pages;
        private VisualCollection<SectionVisual> sections;
        private ICollection<KeyValuePair<string, object>> properties;
        private string language;
        private string hyperlinkBase;

        /// <summary>
        /// Gets Pages.
        /// </summary>
        public FixedPageCollection Pages
        {
            get
            {
                return this.pages;
            }
            private set
            {
                this.pages = value;
            }
        }

        /// <summary>
        /// Gets Sections.
        /// </summary>
        public VisualCollection<SectionVisual> Sections
        {
            get
            {
                return this.sections;
            }
            set
            {
                this.sections = value;
            }
        }

        /// <summary>
        /// Gets Properties.
        /// </summary>
        public ICollection<KeyValuePair<string, object>> Properties
        {
            get
            {
                return this.properties;
            }
            set
            {
                this.properties = value;
            }
        }
    
        /// <summary>
        /// Gets Language.
        /// </summary>
        public string Language
        {
            get
            {
                return this.language;
            }
            set
            {
                this.language = value;
            }
        }
    
        /// <summary>
        /// Gets HyperlinkBase.
        /// </summary>
        public string HyperlinkBase
        {
            get
            {
                return this.hyperlinkBase;
            }
            set
            {
                this.hyperlinkBase = value;
            }
        }
    
        /// <summary>
        /// Initializes a new instance of the FixedDocument class.
        /// </summary>
        public FixedDocument(int pageCapacity)
        {
        }

        /// <summary>
        /// Returns the fixed lists of this document.
        /// </summary>
        public override string ToString()
        {
            // Lists every fixed list of every section in section order, one per line; throws if
            // Sections is null.
            return string.Join(Environment.NewLine, Array.ConvertAll<FixedList, string>(this.Sections.SelectMany<SectionVisual, FixedList>(delegate(SectionVisual section)
            {
                return section.FixedLists;
            }).ToArray<FixedList>(), delegate(FixedList fixedList)
            {
                return fixedList.ToString();
            }));
        }
    }
}
