/*
 * Reports progress for a document operation through an event handler. The base tracker is told
 * whether a handler was supplied, and each report raises the handler with the percentage and user
 * state, then hands back whether the handler asked to cancel.
 */
using System;

namespace RalsaLin.Document
{
	internal class DocumentProgressTracker : ProgressTracker
	{
		private readonly EventHandler<OperationProgressChangedEventArgs> progressChanged;

		public DocumentProgressTracker(EventHandler<OperationProgressChangedEventArgs> progressChanged, Object sender, Object userState, Int32 initialTaskCount = 0)
			: base(progressChanged != null, sender, userState, initialTaskCount)
		{
			this.progressChanged = progressChanged;
		}

		protected override void ReportProgressChanged(Int32 percentageProgress, out Boolean cancellationRequested)
		{
			OperationProgressChangedEventArgs args = new OperationProgressChangedEventArgs(percentageProgress, userState);
			// The handler is called directly, so it must be non-null whenever this runs.
			progressChanged(sender, args);
			// The handler signals cancellation by setting IsCancellationRequested on the args
			// object it was given.
			cancellationRequested = args.IsCancellationRequested;
		}
	}
}
