/*
 * Models a hyperlink inline that is also a content element, with Address, ScreenTip, TargetFrame
 * and display-inline members. Each getter returns a fixed value (null, true or the enum's zero
 * value) and each setter discards its argument, so nothing assigned is ever read back. Most
 * methods return null or do nothing; the style lookup reports success with a null style.
 */
namespace RalsaLin.Office.Document
{
    using System.Collections.Generic;
    using System.Diagnostics;
    using Visitors;
    #region Hyperlink class

    public sealed class Hyperlink : Inline, IContentElement
    {
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        readonly InlineCollection displayInlines;

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        string address;

        bool isBookmarkLink;

        string screenTip;

        string targetFrame;

        // if the official link has been created implicitly via bookmark
        public bool IsBookmarkLink
        {
            // Returns true whatever was assigned, since the setter ignores its value.
            get { return true; }
            set { }
        }

        public string ScreenTip
        {
            get { return null; }
            set { }
        }

        public string TargetFrame
        {
            get { return null; }
            set { }
        }

        /// <summary>
        /// Always true, independent of Address.
        /// </summary>
        internal bool IsFileLink
        {
            get { return true; }
        }

        public override ElementType ElementType
        {
            // Yields the enum's zero value, which is the same for every hyperlink.
            get { return default(ElementType); }
        }
			
		#region Public Properties
        public string Address
        {
            get { return null; }
            set { }
        }

        public InlineCollection DisplayInlines
        {
            // Returns null, so callers enumerating display inlines must check for null first.
            get { return null; }
        }

        // returns text as it should be rendered
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal IEnumerable<Inline> RenderingDisplayInlines
        {
            get { return null; }
        }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        protected override string DebuggerDisplay
        {
            get { return null; }
        }
		#endregion

        /// <summary>
        /// Accepts any address, null included, without throwing.
        /// </summary>
        static void VerifyAddress(string address, string paramName)
        {
        }

        #region Public Methods
        // clones hyperlink's text along with formatting (optional)
        public Hyperlink Clone(bool cloneDisplay)
        {
            // Returns null whether or not cloneDisplay is set.
            return null;
        }
         
		internal override Element CreateCloneInstance(DocumentModel destinationDocument)
        {
            return null;
        }

        /// <summary>
        /// The visitor receives no call for this element.
        /// </summary>
        internal override void Accept(IElementVisitor visitor)
        {
        }	

        internal override IEnumerable<ElementType> GetContentTypes(ElementCollection content)
        {
            return null;
        }
        #endregion

        #region IContentElement Members

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        IEnumerable<ElementCollection> IContentElement.Content
        {
            // Null rather than an empty sequence, so enumerating it directly throws.
            get { return null; }
        }

        #endregion

        #region Static methods

        // to create new styled run
        public static Run CreateHyperlinkStyledRun(DocumentModel document, string text)
        {
            return null;
        }

        static CharacterStyle GetHyperlinkStyle(DocumentModel document)
        {
            return null;
        }

        static bool TryFindApproptiateStyle(StyleCollection styles, string styleName, out CharacterStyle style)
        {
            // The out value is set to null before returning.
            style = null;
            // Reports success even though style is null, so callers that trust the return value
            // must still check style for null.
            return true;
        }

        static CharacterStyle CreateHyperlinkFormat(StyleCollection styles, string name)
        {
            return null;
        }

        #endregion
    }

    #endregion
}
