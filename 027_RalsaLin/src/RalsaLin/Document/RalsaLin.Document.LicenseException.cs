/*
 * Internal exception type carrying a message and an optional inner exception.
 */
using System;
using System.Runtime.Serialization;

namespace RalsaLin.Document;

[Serializable]
internal sealed class LicenseException : Exception
{
	internal LicenseException()
	{
	}

	internal LicenseException(string msg)
		: base(msg)
	{
	}

	internal LicenseException(string msg, Exception inner)
		: base(msg, inner)
	{
	}

	/// <summary>
	/// Used by serialization to rebuild the exception.
	/// </summary>
	private LicenseException(SerializationInfo info, StreamingContext context)
		: base(info, context)
	{
	}
}
