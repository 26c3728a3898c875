namespace External.BarCodes.QR
{
	using System.Windows;

	/// <summary>
	/// Enumeration type of specifying Error Correction Level(ECL)
	/// </summary>
	internal enum ECCLevel
	{
		/// <summary>
		/// Level L: Recovery capacity up to 7%
		/// </summary>
		L,

		/// <summary>
		/// Level M: Recovery capacity up to 15%
		/// </summary>
		M,

		/// <summary>
		/// Level Q: Recovery capacity up to 25%
		/// </summary>
		Q,

		/// <summary>
		/// Level H: Recovery capacity up to 30%
		/// </summary>
		H
	}
}
