namespace RalsaLin.Document {
	/// <summary>
	/// Determines the chart types used for data loading.
	/// </summary>
	public enum ChartType {
		/// <summary>
		/// Column chart is the default.
		/// </summary>
		Column,

		/// <summary>
		/// Bar mapped to BarChart in OpenXml.
		/// </summary>
		Bar,

		/// <summary>
		/// Line is simply LineChart type in OpenXml.
		/// </summary>
		Line,

		/// <summary>
		/// Area is simply AreaChart type in OpenXml.
		/// </summary>
		Area,

		/// <summary>
		/// Pie is simply PieChart type in OpenXml.
		/// </summary>
		Pie,

		/// <summary>
		/// Combo chart types are when there are 2 series groups (Column -> Line).
		/// </summary>
		Combo,

		/// <summary>
		/// Scatter plots are XY type charts.
		/// </summary>
		Scatter
	}
}
