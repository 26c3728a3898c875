/*
 * Holds the settings for reading HTML or MHTML into a DocumentModel, and its Load method hands the
 * stream to MhtmlReader or HtmlReader depending on HtmlType. It also serves as the readers'
 * IResourceLoadingEventSender: a reader asks it to build event arguments for a resource URI and
 * type, then raises ResourceLoading through it, so a subscriber can step in on each resource load.
 * New instances start with UTF-8 encoding and a style media type of "print".
 */
using System;
using System.Diagnostics;
using System.IO;
using System.Text;
using RalsaLin.Document.Html;
using RalsaLin.Html;

namespace RalsaLin.Document
{
    public sealed class HtmlLoadOptions : LoadOptions, IResourceLoadingEventSender
    {
        /// <summary>
        /// Starts as UTF-8; the setter rejects null, so readers always get an encoding.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private Encoding encoding = Encoding.UTF8;

        /// <summary>
        /// Kept apart from HasBaseAddress so that an explicit null can be told from never set.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private string baseAddress;

        /// <include file='Comments.xml' path='Comments/HtmlLoadOptions.xml' path1='Comments/Constructor[@name="0"]/*'/>
        public HtmlLoadOptions()
        {
            this.StyleMediaType = "print";
        }

        /// <include file='Comments.xml' path='Comments/HtmlLoadOptions.xml' path1='Comments/Event[@name="1"]/*'/>
        public event EventHandler<ResourceLoadingEventArgs> ResourceLoading;

        /// <include file='Comments.xml' path='Comments/HtmlLoadOptions.xml' path1='Comments/Property[@name="5"]/*'/>
        public Encoding Encoding
        {
            get { return this.encoding; }
            set
            {
                if (value == null)
                {
                    throw new ArgumentNullException("value");
                }

                this.encoding = value;
            }
        }

        /// <include file='Comments.xml' path='Comments/HtmlLoadOptions.xml' path1='Comments/Property[@name="6"]/*'/>
        public string BaseAddress
        {
            get { return this.baseAddress; }
            set
            {
                // The flag is raised before storing, even for null, so any assignment counts as
                // providing a base address.
                this.HasBaseAddress = true;
                this.baseAddress = value;
            }
        }

        /// <include file='Comments.xml' path='Comments/HtmlLoadOptions.xml' path1='Comments/Property[@name="7"]/*'/>
        public bool InheritCharacterFormat { get; set; }

        /// <include file='Comments.xml' path='Comments/HtmlLoadOptions.xml' path1='Comments/Property[@name="8"]/*'/>
        public bool InheritParagraphFormat { get; set; }

        /// <include file='Comments.xml' path='Comments/HtmlLoadOptions.xml' path1='Comments/Property[@name="9"]/*'/>
        public HtmlType HtmlType { get; set; }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal bool HasResourceLoadingHandler
        {
            // Lets readers skip building event arguments when nobody has subscribed.
            get { return ResourceLoading != null; }
        }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal bool HasBaseAddress
        {
            get;
            private set;
        }

        internal string StyleMediaType { get; set; }

        internal override DocumentModel Load(Stream stream, string path)
        {
            // Only Mhtml goes to MhtmlReader; every other HtmlType value, including the default,
            // is read as plain HTML.
            if (this.HtmlType == HtmlType.Mhtml)
            {
                return MhtmlReader.Load(stream, path, this);
            }
            return HtmlReader.Load(stream, path, this);
        }

        IResourceLoadingEventArgs IResourceLoadingEventSender.CreateArgs(Uri uri, string type)
        {
            return new ResourceLoadingEventArgs(uri, type);
        }

        void IResourceLoadingEventSender.Invoke(IResourceLoadingEventArgs args)
        {
            // Copying to a local keeps the null check and the call on the same delegate, even if a
            // handler unsubscribes in between.
            EventHandler<ResourceLoadingEventArgs> handler = this.ResourceLoading;
            if (handler != null)
            {
                // The `as` cast passes null to the handler when the arguments were not created by
                // CreateArgs above.
                handler(this, args as ResourceLoadingEventArgs);
            }
        }
    }
}
