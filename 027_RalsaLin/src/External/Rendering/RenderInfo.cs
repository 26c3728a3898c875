using External.Rendering.DocumentObjectModel;
using External.Rendering;
namespace External.Rendering
{
    /// <summary>
    /// Generic version of RenderInfo.
    /// </summary>
    /// <typeparam name="TDocumentObject">The type of the document object.</typeparam>
    /// <typeparam name="TFormatInfo">The type of the format information.</typeparam>
    internal abstract class RenderInfo<TDocumentObject, TFormatInfo> : RenderInfo where TDocumentObject : DocumentObject where TFormatInfo : FormatInfo, new()
    {
        public TDocumentObject DocumentObject { get; private set; }
        public new TDocumentObject DocumentElement => DocumentObject;
        public new TFormatInfo FormatInfo { get; private set; }
        /// <summary>
        /// Initializes a new instance of the <see cref="RenderInfo&lt;TDocumentObject,TFormatInfo&gt;"/> class.
        /// </summary>
        /// <param name="documentObject">The document object.</param>
        protected RenderInfo(TDocumentObject documentObject)
        {
            DocumentObject = documentObject;
            FormatInfo = new TFormatInfo();
        }
        /// <summary>
        /// Initializes a new instance of the <see cref="RenderInfo&lt;TDocumentObject,TFormatInfo&gt;"/> class.
        /// </summary>
        /// <param name="documentObject">The document object.</param>
        /// <param name="formatInfo">The format information.</param>
        protected RenderInfo(TDocumentObject documentObject, TFormatInfo formatInfo)
        {
            DocumentObject = documentObject;
            FormatInfo = formatInfo;
        }
        /// <summary>
        /// These overrides expose the typed values through the untyped base, so code holding a
        /// plain RenderInfo reads the same objects.
        /// </summary>
        protected sealed override DocumentObject DocumentObjectCore => DocumentObject;
        protected sealed override FormatInfo FormatInfoCore => FormatInfo;
    }
}
