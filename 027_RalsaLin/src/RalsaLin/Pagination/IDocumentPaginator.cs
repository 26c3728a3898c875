/*
 * A paginated document: page count, size and content padding per page number, rendering a page
 * onto a target surface, page setup, and context objects looked up by Type.
 */
using System;
using RalsaLin.Drawing;

namespace RalsaLin.Pagination
{
    internal interface IDocumentPaginator
    {
        IDocumentPaginatorSource Source { get; }
        Int32 PageCount { get; }
        IDocumentPaginatorProperties Properties { get; }

        Size GetPageSize(Int32 pageNumber);
        Thickness GetPageContentPadding(Int32 pageNumber, Object rendererContext);
        void RenderPage(Int32 pageNumber, Object targetSurface, Object rendererContext);
        IPageSetup GetPageSetup(Int32 pageNumber, IPageSetup currentPageSetup);
        Object GetContext(Type contextType);
    }
}
