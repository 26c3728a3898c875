/*
 * Marks code elements with a note and an optional category; the attribute is kept only where DEBUG
 * is defined, and a matching exception type carries just a message.
 */
using System;
using System.Diagnostics;

namespace RalsaLin
{
    [AttributeUsage(
        AttributeTargets.All,
        AllowMultiple = false,
        Inherited = false)]
    [Conditional("DEBUG")]
    internal class TODOAttribute : Attribute
    {
        public string Message { get; }
        public string Category { get; }

        public TODOAttribute(string message, string category = null)
        {
            Message = message;
            Category = category;
        }
    }

    internal sealed class TODOException : Exception
    {
        public TODOException(string message) : base(message) { }
    }
}
