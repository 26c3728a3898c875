namespace RalsaLin.Office.DrawingML
{
	using System.Reflection;
	using Xml;

	/// <summary>
	/// Specifies color transformation data types.
	/// </summary>
	[Obfuscation]
	enum ColorTransformDataType
	{
		/// <summary>
		/// Specifies that color <see cref="ColorTransformData.Tint"/> transformation data are used.
		/// </summary>
		[XEnum("tint")]
		Tint,
		/// <summary>
		/// Specifies that color <see cref="ColorTransformData.Shade"/> transformation data are used.
		/// </summary>
		[XEnum("shade")]
		Shade,
		/// <summary>
		/// Specifies that color <see cref="ColorTransformData.Comp"/> transformation data are used.
		/// </summary>
		[XEnum("comp")]
		Comp,
		/// <summary>
		/// Specifies that color <see cref="ColorTransformData.Inv"/> transformation data are used.
		/// </summary>
		[XEnum("inv")]
		Inv,
		/// <summary>
		/// Specifies that color <see cref="ColorTransformData.Gray"/> transformation data are used.
		/// </summary>
		[XEnum("gray")]
		Gray,
		/// <summary>
		/// Specifies that color <see cref="ColorTransformData.Alpha"/> transformation data are used.
		/// </summary>
		[XEnum("alpha")]
		Alpha,
		/// <summary>
		/// Specifies that color <see cref="ColorTransformData.AlphaOff"/> transformation data are used.
		/// </summary>
		[XEnum("alphaOff")]
		AlphaOff,
		/// <summary>
		/// Specifies that color <see cref="ColorTransformData.AlphaMod"/> transformation data are used.
		/// </summary>
		[XEnum("alphaMod")]
		AlphaMod,
		/// <summary>
		/// Specifies that color <see cref="ColorTransformData.Hue"/> transformation data are used.
		/// </summary>
		[XEnum("hue")]
		Hue,
		/// <summary>
		/// Specifies that color <see cref="ColorTransformData.HueOff"/> transformation data are used.
		/// </summary>
		[XEnum("hueOff")]
		HueOff,
		/// <summary>
		/// Specifies that color <see cref="ColorTransformData.HueMod"/> transformation data are used.
		/// </summary>
		[XEnum("hueMod")]
		HueMod,
		/// <summary>
		/// Specifies that color <see cref="ColorTransformData.Sat"/> transformation data are used.
		/// </summary>
		[XEnum("sat")]
		Sat,
		/// <summary>
		/// Specifies that color <see cref="ColorTransformData.SatOff"/> transformation data are used.
		/// </summary>
		[XEnum("satOff")]
		SatOff,
		/// <summary>
		/// Specifies that color <see cref="ColorTransformData.SatMod"/> transformation data are used.
		/// </summary>
		[XEnum("satMod")]
		SatMod,
		/// <summary>
		/// Specifies that color <see cref="ColorTransformData.Lum"/> transformation data are used.
		/// </summary>
		[XEnum("lum")]
		Lum,
		/// <summary>
		/// Specifies that color <see cref="ColorTransformData.LumOff"/> transformation data are used.
		/// </summary>
		[XEnum("lumOff")]
		LumOff,
		/// <summary>
		/// Specifies that color <see cref="ColorTransformData.LumMod"/> transformation data are used.
		/// </summary>
		[XEnum("lumMod")]
		LumMod,
		/// <summary>
		/// Specifies that color <see cref="ColorTransformData.Red"/> transformation data are used.
		/// </summary>
		[XEnum("red")]
		Red,
		/// <summary>
		/// Specifies that color <see cref="ColorTransformData.RedOff"/> transformation data are used.
		/// </summary>
		[XEnum("redOff")]
		RedOff,
		/// <summary>
		/// Specifies that color <see cref="ColorTransformData.RedMod"/> transformation data are used.
		/// </summary>
		[XEnum("redMod")]
		RedMod,
		/// <summary>
		/// Specifies that color <see cref="ColorTransformData.Green"/> transformation data are used.
		/// </summary>
		[XEnum("green")]
		Green,
		/// <summary>
		/// Specifies that color <see cref="ColorTransformData.GreenOff"/> transformation data are used.
		/// </summary>
		[XEnum("greenOff")]
		GreenOff,
		/// <summary>
		/// Specifies that color <see cref="ColorTransformData.GreenMod"/> transformation data are used.
		/// </summary>
		[XEnum("greenMod")]
		GreenMod,
		/// <summary>
		/// Specifies that color <see cref="ColorTransformData.Blue"/> transformation data are used.
		/// </summary>
		[XEnum("blue")]
		Blue,
		/// <summary>
		/// Specifies that color <see cref="ColorTransformData.BlueOff"/> transformation data are used.
		/// </summary>
		[XEnum("blueOff")]
		BlueOff,
		/// <summary>
		/// Specifies that color <see cref="ColorTransformData.BlueMod"/> transformation data are used.
		/// </summary>
		[XEnum("blueMod")]
		BlueMod,
		/// <summary>
		/// Specifies that color <see cref="ColorTransformData.Gamma"/> transformation data are used.
		/// </summary>
		[XEnum("gamma")]
		Gamma,
		/// <summary>
		/// Specifies that color <see cref="ColorTransformData.InvGamma"/> transformation data are used.
		/// </summary>
		[XEnum("invGamma")]
		InvGamma
	}
}
