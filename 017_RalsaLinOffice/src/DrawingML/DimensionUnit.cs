namespace RalsaLin.Office.DrawingML
{
	using System;

	/// <summary>
	/// Specifies dimension measurement units.
	/// </summary>
	enum DimensionUnit
	{
		/// <summary>
		/// Specifies dimension units in English Metric Units (1 centimeter = 360000 EMU).
		/// </summary>
		Emu = 0,
		/// <summary>
		/// Specifies dimension units in twentieths of a Point, or 1/1440 of inch.
		/// </summary>
		Twip,
		/// <summary>
		/// Specifies dimension units in Points, or 1/72 of inch.
		/// </summary>
		Point,
		/// <summary>
		/// Specifies dimension units in Pixels on 96 DPI display.
		/// </summary>
		Pixel,
		/// <summary>
		/// Specifies dimension units in Millimeters.
		/// </summary>
		Millimeter,
		/// <summary>
		/// Specifies dimension units in Picas, or 12 Points.
		/// </summary>
		Pica,
		/// <summary>
		/// Specifies dimension units in Centimeters, or 10 Millimeters.
		/// </summary>
		Centimeter,
		/// <summary>
		/// Specifies dimension units in Inches.
		/// </summary>
		Inch,
		/// <summary>
		/// Specifies dimension units in physical Pixels.
		/// </summary>
		DevicePixel,
		/// <summary>
		/// Specifies dimension units as a width of a character divided into 256 equal parts using default font.
		/// Maximum Digit Width and Maximum Digit Height values are not taken into consideration.
		/// </summary>
		[Obsolete("Use GemBox.Spreadsheet column width methods instead.")]
		ZeroCharacterWidth256thPart,
		/// <summary>
		/// Specifies dimension units as a width of a character (0 character) using default font.
		/// </summary>
		[Obsolete("Use GemBox.Spreadsheet column width methods instead.")]
		ZeroCharacterWidth,
		/// <summary>
		/// Specifies dimension units as a width of a character including a gap between characters.
		/// </summary>
		[Obsolete("Use GemBox.Spreadsheet column width methods instead.")]
		CharacterWidth
	}
}
