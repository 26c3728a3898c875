/*
 * Passes progress reports to an event handler. Each report raises the handler with the stored
 * sender and user state, and the cancellation flag the handler sets on the event args is returned
 * to the caller.
 */
namespace RalsaLin.Office.Document
{
    using System;

    internal class DocumentProgressTracker : ProgressTracker
    {
        private readonly EventHandler<OperationProgressChangedEventArgs> progressChanged;

        public DocumentProgressTracker(EventHandler<OperationProgressChangedEventArgs> progressChanged, object sender, object userState, int initialTaskCount = 0)
            : base(progressChanged != null, sender, userState, initialTaskCount)
        {
            this.progressChanged = progressChanged;
        }

        protected override void ReportProgressChanged(int percentageProgress, out bool cancellationRequested)
        {
            var e = new OperationProgressChangedEventArgs(percentageProgress, this.userState);
            this.progressChanged.Invoke(this.sender, e);
            // The flag is read after the handler returns, so the handler asks to cancel by setting
            // IsCancellationRequested on the args.
            cancellationRequested = e.IsCancellationRequested;
        }
    }
}
