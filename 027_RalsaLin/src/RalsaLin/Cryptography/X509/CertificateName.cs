/*
 * Wraps the encoded bytes of a distinguished name. Name and attribute lookups decode them through
 * X500DistinguishedName, while Equals compares the raw bytes via Block.Equals. Name and the hash
 * code are computed on first use and cached in fields.
 */
using System;
using System.Diagnostics;
using System.Linq;
using System.Security.Cryptography.X509Certificates;

namespace RalsaLin.Cryptography.X509
{
	/// <summary>
	/// Encapsulates an X509 certificate distinguished subject or issuer name.
	/// </summary>
	internal sealed class CertificateName : IEquatable<CertificateName>
	{
		#region Constructors

		public CertificateName(byte[] rawData)
		{
			this.rawData = rawData;
		}
		#endregion

		#region Methods

		/// <summary>
		/// Gets the value of the specified attribute in this certificate.
		/// </summary>
		public string? GetAttributeValue(string attributeName)
		{
			if (string.IsNullOrEmpty(attributeName))
				return Name;

			// Formats one attribute per line and returns the text after "attr=" on the first line
			// that starts with it, compared case-sensitively. For "CN" and a line "CN=Example" it
			// returns "Example"; with no match it returns null.
			return new X500DistinguishedName(rawData).Format(true).Split(new[] { '\r', '\n' }, StringSplitOptions.RemoveEmptyEntries).FirstOrDefault(line => line.StartsWith(attributeName + "=", StringComparison.Ordinal))?.Substring(attributeName.Length + 1);
		}

		public bool Equals(CertificateName? other)
		{
			if (other == null)
				return false;

			return Block.Equals(rawData, other.rawData);
		}

		public override bool Equals(object? obj)
		{
			return obj is CertificateName name && Equals(name);
		}

		public override int GetHashCode()
		{
			if (hashCode == null)
			{
				int hashCode = 17;
				// Each byte multiplies the running value by 31 plus that byte, so the bytes {1, 2}
				// give 17*32*33 = 17952.
				for (int i = 0; i < rawData.Length; ++i)
					hashCode *= 31 + rawData[i];
				this.hashCode = hashCode;
			}
			return hashCode.Value;
		}

		public override string? ToString() => Name;
		#endregion

		#region Properties

		public int Length => rawData.Length;

		public string Name
		{
			get
			{
				if (name == null)
					name = new X500DistinguishedName(rawData).Name;
				return name;
			}
		}
		#endregion

		#region Fields

		private readonly byte[] rawData;

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		private string name;

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		private int? hashCode;
		#endregion
	}
}
