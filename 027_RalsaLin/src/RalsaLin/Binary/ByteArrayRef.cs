using System;
using System.Globalization;
using System.Diagnostics;

namespace RalsaLin.Binary
{
	/// <summary>
	/// Holder that lets several owners share one byte array and see a replaced Array field.
	/// </summary>
	[DebuggerDisplay("{DebuggerDisplayValue,nq}")]
	/// <summary>
	/// Passes a byte array by reference, so that externally we can see all changes applied to this byte array.
	/// </summary>
	internal sealed class ByteArrayRef
	{
		/// <summary>
		/// Public mutable field; assigning a new array is seen by every holder of this reference.
		/// </summary>
		public byte[] Array;

		public ByteArrayRef(byte[] array)
		{
			Array =array;
		}

		/// <summary>
		/// Starts from a shared empty array, so Length is 0 and no allocation is made per instance.
		/// </summary>
		public ByteArrayRef() : this(Empty<byte>.Array)
		{
		}

		[System.Diagnostics.DebuggerBrowsable(System.Diagnostics.DebuggerBrowsableState.Never)]
		[System.Reflection.Obfuscation]
		private string DebuggerDisplayValue
		{
			get
			{
				return string.Format(CultureInfo.InvariantCulture,
					"Array.Length = {0}", Array.Length);
			}
		}
	}
}
