// The streams of the filters that leave the data as it is.
using System.IO;
using RalsaLin.IO;

namespace RalsaLin.Pdf.IO
{
    /// <summary>Reads the base stream's bytes unchanged.</summary>
    internal sealed class IdentityReadOnlyStream : ReadOnlyTransformStream
    {
        public IdentityReadOnlyStream(Stream baseStream, bool leaveOpen) : base(baseStream, leaveOpen)
        {
        }

        public override int Read(byte[] buffer, int offset, int count) => BaseStream.Read(buffer, offset, count);
    }

    /// <summary>Writes the bytes unchanged to the base stream.</summary>
    internal sealed class IdentityWriteOnlyStream : WriteOnlyTransformStream
    {
        public IdentityWriteOnlyStream(Stream baseStream, bool leaveOpen) : base(baseStream, leaveOpen)
        {
        }

        public override void Write(byte[] buffer, int offset, int count) => BaseStream.Write(buffer, offset, count);
    }
}
