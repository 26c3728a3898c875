namespace External.Jpeg
{
	/// <summary>
	/// Represents DCT method.
	/// </summary>
	internal enum DCTMethod
	{
		/// <summary>
		/// Integer slow DCT method. The most accurate. Default value.
		/// </summary>
		IntegerSlow,

		/// <summary>
		/// Integer fast DCT method.
		/// </summary>
		IntegerFast,

		/// <summary>
		/// Float DCT method.
		/// </summary>
		Float
	} // DCTMethod
}
