namespace External.Rendering.DocumentObjectModel
{
	using System.Collections.ObjectModel;

	/// <summary>
	/// Represents a collection of tab stops.
	/// </summary>
	internal sealed class TabStops : Collection<TabStop>
	{
		/// <summary>
		/// Defines the minimum space in an 11.9 inch wide document between neighbouring
		/// tab stops from user's perspective.
		/// </summary>
		public static readonly double TabStopPrecision = 1.5;
	}
}
