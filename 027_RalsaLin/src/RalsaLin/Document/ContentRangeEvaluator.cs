namespace RalsaLin.Document {

	/// <summary>
	/// Represents a method for determining whether to include a section in the combined result,
	/// </summary>
	/// <param name="range">the range to test for inclusion.</param>
	public delegate ContentRange ContentRangeEvaluator(ContentRange range);

}
