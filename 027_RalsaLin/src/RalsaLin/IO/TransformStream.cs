/*
 * Base class for streams that wrap another stream. Every Stream member forwards to the base stream
 * by default, so subclasses override only what they transform. ReadByte and WriteByte go through
 * the virtual array Read and Write using a per-thread one-byte buffer, so a subclass that
 * overrides only the array methods also transforms single bytes. Disposing disposes the base
 * stream unless leaveOpen is set, and in every case drops the reference that IsDisposed checks.
 */
using System;
using System.Diagnostics;
using System.IO;

namespace RalsaLin.IO
{
	// Common transforming stream
	internal abstract class TransformStream : Stream
	{
		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		private Stream baseStream;
		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		private readonly bool leaveOpen;

		/// <summary>
		/// Marked [ThreadStatic] and created lazily in the property, so each thread rents from its
		/// own one-byte array.
		/// </summary>
		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		[ThreadStatic]
		private static SharedArray<byte> singleByteArray;

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		private static SharedArray<byte> SingleByteArray
		{
			get
			{
				if (singleByteArray == null)
				{
					singleByteArray = new SharedArray<byte>(1);
				}
				return singleByteArray;
			}
		}

		protected TransformStream(Stream baseStream, bool leaveOpen)
		{
			this.baseStream = baseStream;
			this.leaveOpen = leaveOpen;
		}

		protected bool IsDisposed { get { return this.baseStream == null; } }

		public Stream BaseStream { get { return this.baseStream; } }

		#region Stream Members

		/// <summary>
		/// After disposal the capability flags return false instead of throwing.
		/// </summary>
		public override bool CanRead { get { return this.baseStream?.CanRead ?? false; } }

		public override bool CanWrite { get { return this.baseStream?.CanWrite ?? false; } }

		public override bool CanSeek { get { return this.baseStream?.CanSeek ?? false;} }

		public override long Position
		{
			get
			{
				return this.BaseStream.Position;
			}
			set
			{
				this.BaseStream.Position = value;
			}
		}

		public override long Length
		{
			get
			{
				return this.BaseStream.Length;
			}
		}

		public override int Read(byte[] buffer, int offset, int count)
		{
			return this.BaseStream.Read(buffer, offset, count);
		}

		public override int ReadByte()
		{
			var sharedBuffer = SingleByteArray;
			var buffer = sharedBuffer.Rent(1);

			int @byte;
			// ReadByteArray retries Read until the byte arrives; a Read returning 0 is mapped to
			// -1.
			if (this.ReadByteArray(buffer) <= 0)
			{
				@byte = -1;
			}
			else
			{
				@byte = buffer[0];
			}
			sharedBuffer.Return(buffer);
			return @byte;
		}

		public override void Write(byte[] buffer, int offset, int count)
		{
			this.BaseStream.Write(buffer, offset, count);
		}

		public override void WriteByte(byte value)
		{
			var sharedBuffer = SingleByteArray;
			var buffer = sharedBuffer.Rent(1);
			buffer[0] = value;
			// Going through WriteByteArray calls the virtual Write, so a subclass's transform is
			// applied to the single byte.
			this.WriteByteArray(buffer);
			sharedBuffer.Return(buffer);
		}

		public override long Seek(long offset, SeekOrigin origin)
		{
			return this.BaseStream.Seek(offset, origin);
		}

		public override void SetLength(long value)
		{
			this.BaseStream.SetLength(value);
		}

		public override void Flush()
		{
			this.BaseStream.Flush();
		}

		protected override void Dispose(bool disposing)
		{
			if (disposing && !this.leaveOpen)
			{
				this.baseStream?.Dispose();
			}
			// The reference is cleared even when leaveOpen is set or disposing is false, so
			// IsDisposed becomes true in every case.
			this.baseStream = null;
		}

		protected static Exception CreateNotSupportedException()
		{
			return new NotSupportedException();
		}

		#endregion

		#region Sealed Stream Members

		/// <summary>
		/// These members only call the base and are sealed so subclasses cannot change timeout,
		/// asynchronous, remoting or close behaviour. Close stays the base version, which calls
		/// Dispose(true) and so reaches the override above.
		/// </summary>
		public sealed override bool CanTimeout { get { return base.CanTimeout; } }
		public sealed override int ReadTimeout { get { return base.ReadTimeout; } set { base.ReadTimeout = value; } }
		public sealed override int WriteTimeout { get { return base.WriteTimeout; } set { base.WriteTimeout = value; } }
		public sealed override IAsyncResult BeginRead(byte[] buffer, int offset, int count, AsyncCallback callback, object state) { return base.BeginRead(buffer, offset, count, callback, state); }
		public sealed override int EndRead(IAsyncResult asyncResult) { return base.EndRead(asyncResult); }
		public sealed override IAsyncResult BeginWrite(byte[] buffer, int offset, int count, AsyncCallback callback, object state) { return base.BeginWrite(buffer, offset, count, callback, state); }
		public sealed override void EndWrite(IAsyncResult asyncResult) { base.EndWrite(asyncResult); }
		public sealed override System.Runtime.Remoting.ObjRef CreateObjRef(Type requestedType) { return base.CreateObjRef(requestedType); }
		public sealed override void Close() { base.Close(); }
#pragma warning disable 618 // obsolete
		protected sealed override System.Threading.WaitHandle CreateWaitHandle() { return base.CreateWaitHandle(); }
#pragma warning restore  618 // obsolete

		#endregion
	}
}
