/*
 * Turns an inner reader into one that ends just before a given boundary string. Characters that
 * start to match the boundary are held back. If the full boundary is seen, the reader reports the
 * end. If the match breaks off, the held characters are replayed from the boundary array, followed
 * by the character that broke the match. With isEntityBoundary set, a full match counts only when
 * it is followed by CR, LF or "--". State lives in boundaryFound: a positive value is the number
 * of characters matched so far, a negative value means replay is pending, and boundary.Length + 1
 * means the boundary has terminated the reader.
 */
using System;

namespace RalsaLin.Office.Mime.Serialization  {
	internal sealed class BoundaryReader : Reader
	{
		private readonly bool leaveOpen;
		private readonly char[] boundary;
		private readonly bool isEntityBoundary;
		private Reader inner;

		/// <summary>
		/// Number of boundary characters matched so far. It is negated while a broken partial match
		/// is being replayed, and set to boundary.Length + 1 once the boundary has been accepted.
		/// </summary>
		private int boundaryFound;
		/// <summary>
		/// Counts down the boundary characters still to be replayed after a partial match breaks.
		/// </summary>
		private int boundaryIndex;
		
		public BoundaryReader(Reader inner, bool leaveOpen, string boundary, bool isEntityBoundary)
		{
			if (inner == null)
				throw new ArgumentNullException("inner");
			if (string.IsNullOrEmpty(boundary))
				throw new ArgumentException("Boundary cannot be null or empty.", "boundary");
			if (inner.Current < 0)
				throw new ArgumentException("Reader cannot be at the end of stream.", "inner");

			this.inner = inner;
			this.leaveOpen = leaveOpen;
			this.boundary = boundary.ToCharArray();
			this.isEntityBoundary = isEntityBoundary;

			// If the inner reader already sits on the first boundary character, matching starts at
			// once, and ReadNext looks ahead to find this reader's first real Current.
			if (this.inner.Current == this.boundary[this.boundaryFound])
			{
				this.Index = 1;
				this.boundaryFound = 1;
				this.ReadNext();
			}
			else
			{
				this.Current = this.inner.Current;
				this.boundaryFound = 0;
			}
		}

		/// <summary>
		/// Peeks one character past a '-' without consuming it. It wraps inner in a BufferedReader,
		/// reads ahead, then resets the position, so only a "--" suffix counts as a closing
		/// delimiter.
		/// </summary>
		private bool IsEntityBoundaryEnd(int c)
		{
			switch (c)
			{
				case CharProcessor.Cr:
				case CharProcessor.Lf:
					return true;
				case '-':
					this.inner = new BufferedReader(this.inner, this.leaveOpen);
					this.inner.ReadNext();
					var b = this.inner.Current;
					((BufferedReader)this.inner).ResetPosition();
					return b == '-';
				default:
					return false;
			}
		}

		protected override void OnDisposing()
		{
			if (this.inner != null)
			{
				if (!this.leaveOpen)
					this.inner.Dispose();
				this.inner = null;
			}
		}

		public override bool ReadNext()
		{
			while (this.boundaryFound < (this.boundary.Length + 1))
			{
				if (this.boundaryFound < 0)
				{
					if (this.boundaryIndex > 0)
					{
						// Replay index: with boundaryFound = -n, boundaryIndex runs n, n-1, ... 1,
						// giving indexes 0, 1, ... n-1. For example, with boundary "--ab" and
						// input "--ax", the reader emits '-', '-', 'a' and then 'x'.
						this.Current = this.boundary[-(this.boundaryIndex + this.boundaryFound)];
						this.boundaryIndex--;
						return true;
					}
					// The character that broke the match may itself start a new boundary, so it is
					// checked against boundary[0] before it is emitted.
					if (this.inner.Current == this.boundary[0])
						this.boundaryFound = 1;
					else
					{
						this.boundaryFound = 0;
						this.Current = this.inner.Current;
						return true;
					}
				}
				else
				{
					if (!this.inner.ReadNext())
					{
						this.Current = -1;
						break;
					}

					// Every boundary character has already matched, so the character just read is
					// the one after the boundary, and it decides whether this is a real delimiter.
					if (this.boundaryFound == this.boundary.Length)
					{
						if (!this.isEntityBoundary || IsEntityBoundaryEnd(this.inner.Current))
						{
							this.Current = -1;
							this.boundaryFound++;
						}
						else
						{
							this.boundaryIndex = this.boundaryFound;
							this.boundaryFound = -this.boundaryFound;
						}
					}
					else if (this.inner.Current == this.boundary[this.boundaryFound])
					{
						this.Index++;
						this.boundaryFound++;
					}
					else if (this.boundaryFound > 0)
					{
						this.boundaryIndex = this.boundaryFound;
						this.boundaryFound = -this.boundaryFound;
					}
					else
					{
						this.Index++;
						this.Current = this.inner.Current;
						return true;
					}
				}
			}
			return false;
		}
	}
}
