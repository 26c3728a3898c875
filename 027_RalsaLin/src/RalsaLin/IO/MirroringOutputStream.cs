// Used by MemoryKeepingZipArchive.
using System.IO;

namespace RalsaLin.IO
{
    /// <summary>
    /// Writes everything to its base stream and a copy of it to a mirror stream. Disposing closes
    /// the base stream; the mirror stays open for its owner.
    /// </summary>
    internal sealed class MirroringOutputStream : NonSeekableTransformStream
    {
        private readonly Stream mirror;

        public MirroringOutputStream(Stream baseStream, Stream mirror) : base(baseStream, false)
        {
            this.mirror = mirror;
        }

        public override bool CanRead => false;

        public override int Read(byte[] buffer, int offset, int count) => throw CreateNotSupportedException();

        public override void Write(byte[] buffer, int offset, int count)
        {
            base.Write(buffer, offset, count);
            this.mirror.Write(buffer, offset, count);
        }
    }
}
