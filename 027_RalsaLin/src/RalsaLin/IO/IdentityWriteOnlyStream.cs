/*
 * Write-only stream that hands each write, single-byte write and flush to the base stream
 * unchanged; reads are refused by the write-only base class.
 */
using System.IO;

namespace RalsaLin.IO
{
	// Internal TransformStream class
	internal sealed class IdentityWriteOnlyStream : WriteOnlyTransformStream
	{
		public IdentityWriteOnlyStream(Stream baseStream, bool leaveOpen) : base(baseStream, leaveOpen)
		{
		}

		public override void Write(byte[] buffer, int offset, int count)
		{
			this.BaseStream.Write(buffer, offset, count);
		}

		public override void WriteByte(byte value)
		{
			this.BaseStream.WriteByte(value);
		}

		public override void Flush()
		{
			this.BaseStream.Flush();
		}
	}
}
