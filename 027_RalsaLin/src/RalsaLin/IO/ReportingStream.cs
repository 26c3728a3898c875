/*
 * Wraps a stream and reports how far it moves to a progress tracker. Reads report the bytes
 * actually returned, writes report the bytes requested, and Position sets and Seek report the
 * signed distance moved. Single-byte reads and writes are counted too, because the base class
 * routes them through Read and Write.
 */
using System.IO;

namespace RalsaLin.IO
{
	// Adds reporting of IO progress
	internal sealed class ReportingStream : TransformStream
	{
		private readonly IProgressTracker progressTracker;

		public ReportingStream(Stream baseStream, IProgressTracker progressTracker) : base(baseStream, false)
		{
			this.progressTracker = progressTracker;
		}

		public override long Position
		{
			get { return base.Position; }
			set
			{
				var offset = Position;
				base.Position = value;
				// The distance can be negative: moving from 100 back to 40 reports -60.
				this.progressTracker.TasksCompleted(value - offset);
			}
		}

		public override long Seek(long offset, SeekOrigin origin)
		{
			var currentPosition = Position;
			var newPosition = base.Seek(offset, origin);
			this.progressTracker.TasksCompleted(newPosition - currentPosition);
			return newPosition;
		}

		public override int Read(byte[] buffer, int offset, int count)
		{
			var readCount = base.Read(buffer, offset, count);
			this.progressTracker.TasksCompleted(readCount);

			return readCount;
		}

		public override void Write(byte[] buffer, int offset, int count)
		{
			base.Write(buffer, offset, count);
			this.progressTracker.TasksCompleted(count);
		}
	}
}
