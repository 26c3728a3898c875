using System;
using System.Runtime.Serialization;

namespace RalsaLin.Office.Document
{
    /// <summary>
    /// The exception that is thrown on a licensing error.
    /// </summary>
    [Serializable]
    internal sealed class LicenseException : Exception
    {
        /// <summary>
        /// Initializes a new instance of the <see cref="LicenseException"/> class.
        /// </summary>
        internal LicenseException()
        {
        }

        /// <summary>
        /// Initializes a new instance of the <see cref="LicenseException"/> class with a specified error message.
        /// </summary>
        /// <param name="msg">
        /// The error message that explains the reason for the exception.
        /// </param>
        internal LicenseException(string msg)
            : base(msg)
        {
        }

        /// <summary>
        /// Initializes a new instance of the <see cref="LicenseException"/> class with a specified error message
        /// and a reference to the inner exception that is the cause of this exception.
        /// </summary>
        /// <param name="msg">
        /// The error message that explains the reason for the exception.
        /// </param>
        /// <param name="inner">
        /// The exception that is the cause of the current exception, or
        /// a null reference if no inner exception is specified.
        /// </param>
        internal LicenseException(string msg, Exception inner)
            : base(msg, inner)
        {
        }

        /// <summary>
        /// Initializes a new instance of the <see cref="LicenseException"/> class with serialized data.
        /// </summary>
        /// <param name="info">
        /// The <see cref="SerializationInfo"/> that holds the serialized object data about
        /// the exception being thrown.
        /// </param>
        /// <param name="context">
        /// The <see cref="StreamingContext"/> that contains contextual information about
        /// the source or destination.
        /// </param>
        private LicenseException(SerializationInfo info, StreamingContext context)
            : base(info, context)
        {
        }
    }
}
