using System.Diagnostics;

namespace RalsaLin.Cryptography.X509
{
	/// <summary>
	/// Encapsulates a CrlDistributionPoint X509 extension value.
	/// </summary>
	internal sealed class CrlDistributionPointsExtension
	{
		#region Methods

		/// <summary>
		/// Creates a new <see cref="CrlDistributionPointsExtension"/> object.
		/// </summary>
		public static CrlDistributionPointsExtension Create(string[] locations)
		{
			// A null or empty list returns the shared None, so Locations is never null.
			if (locations == null || locations.Length == 0)
				return None;

			return new CrlDistributionPointsExtension(locations);
		}
		#endregion

		#region Properties

		/// <summary>
		/// Gets an empty <see cref="CrlDistributionPointsExtension"/>.
		/// </summary>
		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		public static readonly CrlDistributionPointsExtension None = new CrlDistributionPointsExtension(Empty<string>.Array);

		/// <summary>
		/// The CRL download URLs. Never null.
		/// </summary>
		public string[] Locations { get; }
		#endregion

		#region Constructors

		private CrlDistributionPointsExtension(string[] locations)
		{
			Locations = locations;
		}
		#endregion
	}
}
