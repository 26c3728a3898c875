namespace RalsaLin.Document {
	/// <summary>
	/// Determines the method in which series will be displayed within the chart.
	/// </summary>
	public enum ChartGrouping {
		/// <summary>
		/// Standard
		/// </summary>
		Standard,

		/// <summary>
		/// Clustered
		/// </summary>
		Clustered,

		/// <summary>
		/// Stacked
		/// </summary>
		Stacked,

		/// <summary>
		/// Percent Stacked
		/// </summary>
		PercentStacked
	}
}
