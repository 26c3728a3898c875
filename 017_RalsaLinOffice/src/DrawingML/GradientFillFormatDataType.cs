namespace RalsaLin.Office.DrawingML
{
	using System.Reflection;
	using Xml;

	/// <summary>
	/// Specifies gradient fill format data types.
	/// </summary>
	[Obfuscation]
	enum GradientFillFormatDataType
	{
		/// <summary>
		/// Specifies that gradient fill format <see cref="GradientFillFormatData.Linear"/> data are used.
		/// </summary>
		[XEnum("")]
		Linear = 0,
		/// <summary>
		/// Specifies that gradient fill format <see cref="GradientFillFormatData.Radial"/> data are used.
		/// </summary>
		[XEnum("circle")]
		Radial = 1,
		/// <summary>
		/// Specifies that gradient fill format <see cref="GradientFillFormatData.Rectangular"/> data are used.
		/// </summary>
		[XEnum("rect")]
		Rectangular = 2,
		/// <summary>
		/// Specifies that gradient fill format <see cref="GradientFillFormatData.Path"/> data are used.
		/// </summary>
		[XEnum("shape")]
		Path = 3
	}
}
