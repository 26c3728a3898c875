/*
 * A generic base renderer that exposes the document object and render info under their concrete
 * types and routes the untyped base members to them by casting. FormatCore casts the incoming
 * format info and calls the abstract typed Format, which subclasses implement.
 */
using External.Rendering.DocumentObjectModel;
using External.Rendering;
namespace External.Rendering
{
    internal abstract class Renderer<TDocumentObject, TRenderInfo, TFormatInfo> : Renderer where TDocumentObject : DocumentObject where TRenderInfo : RenderInfo<TDocumentObject, TFormatInfo> where TFormatInfo : FormatInfo, new()
    {
        public TDocumentObject DocumentObject { get; private set; }
        public new TDocumentObject DocumentElement => DocumentObject;
        public TRenderInfo RenderInfo { get; protected set; }
        protected sealed override DocumentObject DocumentObjectCore { get => DocumentObject; set => DocumentObject = (TDocumentObject)value; }
        protected sealed override RenderInfo RenderInfoCore { get => RenderInfo; set => RenderInfo = (TRenderInfo)value; }
        /// <summary>
        /// A null previous format info passes through the cast as null; a format info of any other
        /// type throws InvalidCastException.
        /// </summary>
        protected sealed override void FormatCore(Area area, FormatInfo previousFormatInfo) => Format(area, (TFormatInfo)previousFormatInfo);
        public abstract void Format(Area area, TFormatInfo previousFormatInfo);
        protected Renderer()
        {
        }
    }
}
