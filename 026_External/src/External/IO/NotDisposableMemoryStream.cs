/*
 * A MemoryStream subclass that hands its overridden reads, writes, seeks, buffer access and stream
 * properties to a MemoryStream passed to the constructor. Its own base stream stays empty. Dispose
 * and Close only reset the wrapped stream's Position to 0 instead of closing anything. Code that
 * disposes the streams it is given, such as a using block, therefore leaves the wrapped data
 * intact and readable from its start.
 */
using System;
using System.IO;
using System.Runtime.CompilerServices;
using System.Runtime.Remoting;

namespace External.IO
{
	/// <summary>
	/// Specifies stream type that disposing has no effect on the data of the stream.
	/// </summary>
	internal sealed class NotDisposableMemoryStream : MemoryStream
	{
		/// <summary>
		/// Holds all the data. The base MemoryStream created by base() is not written through by
		/// any overridden member shown here.
		/// </summary>
		readonly MemoryStream memoryStream;

		/// <summary>
		/// Initializes a new instance of the <see cref="NotDisposableMemoryStream"/> class that wraps specified <see cref="MemoryStream"/>.
		/// </summary>
		/// <param name="memoryStream"></param>
		public NotDisposableMemoryStream(MemoryStream memoryStream)
			: base()
		{
			// The argument is stored without a null check, so a null stream only fails, with a
			// NullReferenceException, when a member first uses it.
			this.memoryStream = memoryStream;
		}

		/// <summary>
		/// Rewinds the wrapped stream instead of releasing it.
		/// </summary>
		protected override void Dispose(bool disposing)
		{
			// base.Dispose is not called, so both the wrapper and the wrapped stream stay open.
			// Reads and writes after disposal still work and begin at offset 0.
			this.memoryStream.Position = 0;
		}

		/// <summary>
		/// Rewinds the wrapped stream instead of closing it.
		/// </summary>
		public override void Close()
		{
			// Gives the same result as Dispose; neither path closes the wrapped stream or releases
			// its buffer.
			this.memoryStream.Position = 0;
		}

		#region Delegations
		public override IAsyncResult BeginRead(byte[] buffer, int offset, int count, AsyncCallback callback, object state)
		{
			return this.memoryStream.BeginRead(buffer, offset, count, callback, state);
		}
		public override IAsyncResult BeginWrite(byte[] buffer, int offset, int count, AsyncCallback callback, object state)
		{
			return this.memoryStream.BeginWrite(buffer, offset, count, callback, state);
		}
		public override bool CanRead
		{
			get { return this.memoryStream.CanRead; }
		}
		public override bool CanSeek
		{
			get { return this.memoryStream.CanSeek; }
		}
		public override bool CanTimeout
		{
			get { return this.memoryStream.CanTimeout; }
		}
		public override bool CanWrite
		{
			get { return this.memoryStream.CanWrite; }
		}
		public override int Capacity
		{
			get
			{
				return this.memoryStream.Capacity;
			}
			set
			{
				this.memoryStream.Capacity = value;
			}
		}
		public override ObjRef CreateObjRef(Type requestedType)
		{
			return this.memoryStream.CreateObjRef(requestedType);
		}
		public override int EndRead(IAsyncResult asyncResult)
		{
			return this.memoryStream.EndRead(asyncResult);
		}
		public override void EndWrite(IAsyncResult asyncResult)
		{
			this.memoryStream.EndWrite(asyncResult);
		}
		public override bool Equals(object obj)
		{
			return this.memoryStream.Equals(obj);
		}
		public override void Flush()
		{
			this.memoryStream.Flush();
		}
		/// <summary>
		/// Returns the wrapped stream's internal array, which can be longer than Length.
		/// MemoryStream throws here if its buffer was not made exposable when it was created.
		/// </summary>
		public override byte[] GetBuffer()
		{
			return this.memoryStream.GetBuffer();
		}
		public override int GetHashCode()
		{
			return this.memoryStream.GetHashCode();
		}
		public override object InitializeLifetimeService()
		{
			return this.memoryStream.InitializeLifetimeService();
		}
		public override long Length
		{
			get { return this.memoryStream.Length; }
		}
		/// <summary>
		/// This is the wrapped stream's cursor, not a separate one. Reading or writing through
		/// either object moves it, and disposing the wrapper sets it back to 0.
		/// </summary>
		public override long Position
		{
			get
			{
				return this.memoryStream.Position;
			}
			set
			{
				this.memoryStream.Position = value;
			}
		}
		public override int Read(byte[] buffer, int offset, int count)
		{
			return this.memoryStream.Read(buffer, offset, count);
		}
		public override int ReadByte()
		{
			return this.memoryStream.ReadByte();
		}
		public override int ReadTimeout
		{
			get
			{
				return this.memoryStream.ReadTimeout;
			}
			set
			{
				this.memoryStream.ReadTimeout = value;
			}
		}
		public override long Seek(long offset, SeekOrigin loc)
		{
			return this.memoryStream.Seek(offset, loc);
		}
		public override void SetLength(long value)
		{
			this.memoryStream.SetLength(value);
		}
		public override byte[] ToArray()
		{
			return this.memoryStream.ToArray();
		}
		public override string ToString()
		{
			return this.memoryStream.ToString();
		}
		public override void Write(byte[] buffer, int offset, int count)
		{
			this.memoryStream.Write(buffer, offset, count);
		}
		public override void WriteByte(byte value)
		{
			this.memoryStream.WriteByte(value);
		}
		public override int WriteTimeout
		{
			get
			{
				return this.memoryStream.WriteTimeout;
			}
			set
			{
				this.memoryStream.WriteTimeout = value;
			}
		}
		public override void WriteTo(Stream stream)
		{
			this.memoryStream.WriteTo(stream);
		}
		#endregion
	}
}
