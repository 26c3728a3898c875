/*
 * Base for write-only wrapped streams. CanRead is always false and CanWrite always true, whatever
 * the base stream supports, reads throw NotSupportedException, and subclasses must supply Write.
 */
using System.IO;

namespace RalsaLin.IO
{
	// Common write only TransformStream
	// Read is invalid operation.
	internal abstract class WriteOnlyTransformStream : NonSeekableTransformStream
	{
		protected WriteOnlyTransformStream(Stream baseStream, bool leaveOpen)
			: base(baseStream, leaveOpen)
		{
		}

		#region Stream Members

		public sealed override bool CanRead { get { return false; } }

		public sealed override bool CanWrite { get { return true; } }

		public sealed override int Read(byte[] buffer, int offset, int count)
		{
			throw CreateNotSupportedException();
		}

		public sealed override int ReadByte()
		{
			throw CreateNotSupportedException();
		}

		/// <summary>
		/// Redeclared abstract so each subclass must provide its own array Write, which the
		/// inherited WriteByte also routes through.
		/// </summary>
		public abstract override void Write(byte[] buffer, int offset, int count);

		#endregion
	}
}
