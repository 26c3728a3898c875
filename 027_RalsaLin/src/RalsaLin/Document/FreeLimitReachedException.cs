using System;
using System.Runtime.Serialization;

namespace RalsaLin.Document
{
	/// <summary>
	/// Indicates that free limit of a product has been reached.
	/// </summary>
	[Serializable]
	public sealed class FreeLimitReachedException : Exception
	{
		#region Implementation

		internal FreeLimitReachedException()
		{
		}

		internal FreeLimitReachedException(string msg)
			: base(msg)
		{
		}

		internal FreeLimitReachedException(string msg, Exception inner)
			: base(msg, inner)
		{
		}

		/// <summary>
		/// This constructor lets the exception be rebuilt when deserialized, as Serializable needs.
		/// </summary>
		private FreeLimitReachedException(SerializationInfo info, StreamingContext context)
			: base(info, context)
		{
		}

		#endregion
	}
}
