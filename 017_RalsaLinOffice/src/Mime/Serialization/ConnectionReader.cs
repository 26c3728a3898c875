/*
 * Presents a message body that arrives from a connection in chunks as a byte reader. Each new
 * segment is fetched through ReadMessageData only when the current one is used up. remainingLenght
 * is passed by reference so the connection can track what is left. A segment with a null array
 * marks the end.
 */
using System;

namespace RalsaLin.Office.Mime.Serialization  {
	internal sealed class ConnectionReader : Reader
	{
		private IConnection connection;
		private ArraySegment<byte> data;
		private int readerOffset;
		private int remainingLenght;

		public ConnectionReader(IConnection connection, int length)
		{
			this.connection = connection;
			this.remainingLenght = length;
			// Starts at -1 so that the first ReadNext, called here, leaves Index at 0 on the first
			// byte.
			this.Index = -1;
			this.ReadNext();
		}

		public override bool ReadNext()
		{
			if (this.Current < 0)
				return false;

			if (this.readerOffset == this.data.Count)
			{
				this.data = this.connection.ReadMessageData(ref this.remainingLenght);
				this.readerOffset = this.data.Offset;
				// A null array means the connection has no more data for this message.
				if (this.data.Array == null)
				{
					this.Index++;
					this.Current = -1;
					return false;
				}
			}
			this.Current = this.data.Array[this.readerOffset];
			this.Index++;
			this.readerOffset++;
			return true;
		}

		protected override void OnDisposing()
		{
			// Reads and discards the rest of the message so that the connection is positioned
			// after it once this reader is gone.
			if (this.connection != null)
			{
				while (this.ReadNext()) ;
				this.connection = null;
			}
		}
	}
}
