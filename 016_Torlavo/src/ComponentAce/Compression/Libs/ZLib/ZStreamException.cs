/*
 * IOException subtype for this ZLib library, with or without a message.
 */
using System.IO;

namespace ComponentAce.Compression.Libs.ZLib
{
    public class ZStreamException : IOException
    {
        public ZStreamException()
        {
        }

        public ZStreamException(string s) : base(s)
        {
        }
    }
}
