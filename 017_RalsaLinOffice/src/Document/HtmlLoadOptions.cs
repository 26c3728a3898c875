using System.IO;
using System.Text;
using RalsaLin.Office.Document.Html;
using RalsaLin.Office.Html;

namespace RalsaLin.Office.Document
{
    /// <summary>
    /// Represents a LoadOptions specified for a HTML file or stream.
    /// </summary>
    public sealed class HtmlLoadOptions : LoadOptions, IResourceLoadingEventSender
    {
        /// <summary>
        /// UTF-8 is the default when no encoding is set.
        /// </summary>
        [System.Diagnostics.DebuggerBrowsable(System.Diagnostics.DebuggerBrowsableState.Never)]
        private Encoding encoding = Encoding.UTF8;

        [System.Diagnostics.DebuggerBrowsable(System.Diagnostics.DebuggerBrowsableState.Never)]
        private string baseAddress;

        /// <summary>
        /// Occurs to resolve resource e.g. image, style or script file, required while loading the HTML file.
        /// </summary>
        public event System.EventHandler<ResourceLoadingEventArgs> ResourceLoading;

        [System.Diagnostics.DebuggerBrowsable(System.Diagnostics.DebuggerBrowsableState.Never)]
        internal bool HasResourceLoadingHandler
        {
            get { return this.ResourceLoading != null; }
        }

        /// <summary>
        /// True once BaseAddress has been assigned, even if it was assigned null. This separates an
        /// explicit value from one never set.
        /// </summary>
        [System.Diagnostics.DebuggerBrowsable(System.Diagnostics.DebuggerBrowsableState.Never)]
        internal bool HasBaseAddress
        {
            get;
            private set;
        }

        internal string StyleMediaType
        {
            get;
            set;
        }

        /// <summary>
        /// Initializes a new instance of the <see cref="HtmlLoadOptions"/> class.
        /// </summary>
        public HtmlLoadOptions()
        {
            // Styles are chosen as for the "print" media type unless changed internally.
            this.StyleMediaType = "print";
        }

        /// <summary>
        /// Gets or sets an encoding used for parsing an HTML file.
        /// </summary>
        public Encoding Encoding
        {
            get { return this.encoding; }
            set
            {
                if (value == null)
                    throw new System.ArgumentNullException("value");

                this.encoding = value;
            }
        }

        /// <summary>
        /// Gets or sets the base address that will be used if some part of HTML document refers to a relative path.
        /// </summary>
        public string BaseAddress
        {
            get { return this.baseAddress; }
            set
            {
                // The flag is set before the value, for every assignment.
                this.HasBaseAddress = true;
                this.baseAddress = value;
            }
        }

        /// <summary>
        /// Gets or sets whether the character formatting of all elements will inherit the property values,
        /// causing largest number of possible character formatting properties to be explicitly set.
        /// Each HTML element's inline, class and id styles apply their properties to character format.
        /// Character format properties from class styles of child elements don't affect the inheritance.
        /// </summary>
        public bool InheritCharacterFormat
        {
            get;
            set;
        }

        /// <summary>
        /// Gets or sets whether the paragraph formatting of all block elements will inherit the property values,
        /// causing largest number of possible paragraph formatting properties to be explicitly set.
        /// Each HTML element's inline, class and id styles apply their properties to paragraph format.
        /// Paragraph format properties from class styles of child elements don't affect the inheritance.
        /// </summary>
        public bool InheritParagraphFormat
        {
            get;
            set;
        }

        /// <summary>
        /// Gets or sets the type of the HTML.
        /// </summary>
        public HtmlType HtmlType
        {
            get;
            set;
        }

        internal override DocumentModel Load(Stream stream, string path)
        {
            // Every type other than Mhtml, including the default, is read by HtmlReader.
            if (this.HtmlType != HtmlType.Mhtml)
                return Html.HtmlReader.Load(stream, path, this);
            else
                return Html.MhtmlReader.Load(stream, path, this);
        }

        IResourceLoadingEventArgs IResourceLoadingEventSender.CreateArgs(System.Uri uri, string type)
        {
            return new ResourceLoadingEventArgs(uri, type);
        }

        void IResourceLoadingEventSender.Invoke(IResourceLoadingEventArgs args)
        {
            // Arguments come from CreateArgs above, which always builds a
            // ResourceLoadingEventArgs. When there are no subscribers, nothing is raised.
            this.ResourceLoading?.Invoke(this, args as ResourceLoadingEventArgs);
        }
    }
}
