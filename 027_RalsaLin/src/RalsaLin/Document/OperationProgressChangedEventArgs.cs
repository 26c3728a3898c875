using System.ComponentModel;
using System.Diagnostics.CodeAnalysis;

namespace RalsaLin.Document
{
    /// <summary>Receives event information from an event raised when progress of an operation changes.</summary>
    [SuppressMessage("Microsoft.Maintainability", "CA1506:AvoidExcessiveClassCoupling", Justification = "Sorry!")]
    public class OperationProgressChangedEventArgs : ProgressChangedEventArgs
    {
        /// <summary>
        /// Set by a handler and read back by the operation after the event returns; there is no way
        /// to clear it.
        /// </summary>
        internal bool IsCancellationRequested { get; private set; }

        internal OperationProgressChangedEventArgs(int percentageCompleted, object userState)
            : base(percentageCompleted, userState)
        {
        }

        /// <summary>Requests cancellation of the running operation.</summary>
        public void CancelOperation()
        {
            IsCancellationRequested = true;
        }
    }
}
