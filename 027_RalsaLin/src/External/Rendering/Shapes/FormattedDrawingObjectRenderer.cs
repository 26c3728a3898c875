// A single formatted drawing of a document renderer as a one-page paginator, the page being the
// drawing (used by DrawingElement.Format and the barcode field of FieldResolver).
using System;
using RalsaLin.Drawing;
using RalsaLin.Pagination;

namespace External.Rendering.Shapes
{
    internal sealed class FormattedDrawingObjectRenderer : IDocumentPaginator
    {
        private readonly FormattedDrawingObject formattedDrawing;
        private readonly FieldInfos fieldInfos;
        private readonly DocumentRenderer documentRenderer;
        private readonly Size size;

        /// <param name="formattedDrawing">The drawing, with its bounds where it is to be drawn on the page.</param>
        /// <param name="fieldInfos">The field values (page numbers and the like) the drawing shows.</param>
        /// <param name="documentRenderer">The renderer that formatted the drawing.</param>
        /// <param name="size">The size of the page, in points.</param>
        public FormattedDrawingObjectRenderer(FormattedDrawingObject formattedDrawing, FieldInfos fieldInfos, DocumentRenderer documentRenderer, Size size)
        {
            this.formattedDrawing = formattedDrawing;
            this.fieldInfos = fieldInfos;
            this.documentRenderer = documentRenderer;
            this.size = size;
        }

        IDocumentPaginatorSource IDocumentPaginator.Source => throw new NotSupportedException();

        int IDocumentPaginator.PageCount => 1;

        IDocumentPaginatorProperties IDocumentPaginator.Properties => ((IDocumentPaginator)documentRenderer).Properties;

        Size IDocumentPaginator.GetPageSize(int pageNumber)
        {
            return size;
        }

        /// <summary>The drawing fills its page, so there is no padding around it.</summary>
        Thickness IDocumentPaginator.GetPageContentPadding(int pageNumber, object rendererContext)
        {
            return new Thickness(0, 0, 0, 0);
        }

        void IDocumentPaginator.RenderPage(int pageNumber, object targetSurface, object rendererContext)
        {
            var context = (DrawingRendererContext)rendererContext;
            using (DrawingContext drawingContext = context.CreateDrawingContext(targetSurface))
            {
                // A surface for which the context cannot create a drawing context is skipped.
                if (drawingContext != null)
                    formattedDrawing.Render(drawingContext, documentRenderer, fieldInfos);
            }
        }

        /// <summary>A drawing has no page setup of its own: the one in force is kept.</summary>
        IPageSetup IDocumentPaginator.GetPageSetup(int pageNumber, IPageSetup currentPageSetup)
        {
            return currentPageSetup;
        }

        object IDocumentPaginator.GetContext(Type contextType)
        {
            return null;
        }
    }
}
