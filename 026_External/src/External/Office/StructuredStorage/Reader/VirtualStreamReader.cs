/*
 * Adds reads to the binary reader that go straight to the underlying VirtualStream: filling a
 * whole buffer, filling the first count bytes of a buffer, or fetching count bytes from a given
 * position.
 */
using System.IO;

namespace External.Office.StructuredStorage.Reader
{
    internal partial class VirtualStreamReader : System.IO.BinaryReader, IStreamReader
    {

        public int Read(byte[] buffer)
        {
            VirtualStream vs = BaseStream as VirtualStream;
            return vs.Read(buffer, 0, buffer.Length);
        }

        public int Read(byte[] buffer, int count)
        {
            VirtualStream vs = BaseStream as VirtualStream;
            return vs.Read(buffer, 0, count);
        }

        public byte[] ReadBytes(long position, int count)
        {
             VirtualStream vs = BaseStream as VirtualStream;
            return vs.ReadBytes(position, count);
        }
    }
}
