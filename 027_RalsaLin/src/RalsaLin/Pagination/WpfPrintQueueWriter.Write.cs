// The writing of the print queue writer: WpfWriter's paginator (a WPF paginator) goes to the queue
// with the ticket that the other part opens.
using System.Printing;

namespace RalsaLin.Pagination;

internal sealed partial class WpfPrintQueueWriter
{
    private sealed partial class PrintQueueDocumentPaginatorWriter
    {
        /// <summary>Sends the pages to the queue with the writer's print ticket.</summary>
        public override void Write(IDocumentPaginator documentPaginator)
            => PrintQueue.CreateXpsDocumentWriter(printQueue).Write((System.Windows.Documents.DocumentPaginator)documentPaginator, printTicket);
    }
}
