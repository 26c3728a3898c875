/*
 * Exception for the free limit. Every constructor is internal or private, so outside code cannot
 * construct it directly, and the private serialization constructor lets it be restored after
 * serialization.
 */
using System;
using System.Runtime.Serialization;

namespace RalsaLin.Office.Document
{
    [Serializable]
    public sealed class FreeLimitReachedException : Exception
    {
        internal FreeLimitReachedException()
        {
        }

        internal FreeLimitReachedException(string msg)
            : base(msg)
        {
        }

        internal FreeLimitReachedException(string msg, Exception inner)
            : base(msg, inner)
        {
        }

        private FreeLimitReachedException(SerializationInfo info, StreamingContext context)
            : base(info, context)
        {
        }
    }
}
