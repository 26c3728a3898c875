/*
 * Exception type derived from IOException, so any IOException handler also catches it.
 */
using System;

namespace ComponentAce.Compression.Libs.ZLib
{
    public class ZStreamException : System.IO.IOException
    {
        public ZStreamException()
            : base() { }

        public ZStreamException(String s)
            : base(s)
        {
        }
    }
}
