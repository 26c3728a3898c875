/*
 * Writes a paginated document, given both a path and a Stream.
 */
using System.IO;

namespace RalsaLin.Pagination
{
    internal interface IDocumentPaginatorWriter
    {
        void Write(IDocumentPaginator documentPaginator, string path, Stream stream);
    }
}
