/*
 * An object that supplies an IDocumentPaginator on request.
 */
namespace RalsaLin.Pagination
{
    internal interface IDocumentPaginatorSource
    {
        IDocumentPaginator GetDocumentPaginator();
    }
}
