/*
 * Decides whether an exception is critical after peeling off the TargetInvocationException
 * wrappers that reflection calls add.
 */
using System;
using System.Reflection;
using System.Threading;

namespace RalsaLin
{
    internal static class ExceptionExtensions
    {
        internal static bool IsCritical(this Exception ex)
        {
            ex = ex.Unwrap();
            return ex switch
            {
                ThreadAbortException _
                 or StackOverflowException _
                 or OutOfMemoryException _
                 or NullReferenceException _
                 or IndexOutOfRangeException _
                 or AccessViolationException _ => true,
                _ => false,
            };
        }

        /// <summary>
        /// Loops because wrappers can nest, so
        /// TargetInvocationException(TargetInvocationException(OutOfMemoryException)) unwraps to
        /// the OutOfMemoryException. It stops at the first non-wrapper, or at a wrapper with no
        /// inner exception.
        /// </summary>
        private static Exception Unwrap(this Exception ex)
        {
            while (ex.InnerException is not null && ex is TargetInvocationException)
            {
                ex = ex.InnerException;
            }

            return ex;
        }
    }
}
