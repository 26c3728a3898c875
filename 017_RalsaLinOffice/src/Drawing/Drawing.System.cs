namespace RalsaLin.Office.Drawing
{
	using System;
	using System.Collections.Immutable;
	using System.Diagnostics;
	using System.Reflection;
	using System.Runtime.CompilerServices;
	using System.Drawing;
	using RalsaLin.Office.Drawing.Imaging;
	using RalsaLin.Office.Drawing.Text;
	using RalsaLin.Office.Internal.Reflection;
	using BF = System.Reflection.BindingFlags;

	/// <summary>
	/// BoldItalicSimulation = 3 equals BoldSimulation | ItalicSimulation, so
	/// HasFlag(BoldSimulation) is also true for it.
	/// </summary>
	[Flags]
	internal enum StyleSimulations
	{
		None = 0b_00,
		BoldSimulation = 0b_01,
		ItalicSimulation = 0b_10,
		BoldItalicSimulation = 0b_11
	}

	internal enum FillRule
	{
		/// <summary>
		/// EvenOdd is zero, so an unset FillRule reads as EvenOdd, not Nonzero.
		/// </summary>
		EvenOdd, Nonzero
	}

	internal enum PenLineCap
	{
		Flat, Round, Square
	}

	internal enum PenLineJoin
	{
		Miter, Round, Bevel
	}

	/// <summary>
	/// Specifies one of the colors in the Windows client area.
	/// </summary>
	[Obfuscation]
	internal enum SystemColorName
	{
		/// <summary>Specifies the color of a window's border.</summary>
		ActiveBorder,
		/// <summary>Specifies the color of a window's caption.</summary>
		ActiveCaption,
		/// <summary>Specifies the color of text in a window's caption.</summary>
		ActiveCaptionText,
		/// <summary>Specifies the background color in the Multiple Document Interface (MDI) client area.</summary>
		AppWorkspace,
		/// <summary>Specifies the face color of a 3-D element.</summary>
		ButtonFace,
		/// <summary>Specifies the highlight color of a 3-D element.</summary>
		ButtonHighlight,
		/// <summary>Specifies the shadow color of a 3-D element.</summary>
		ButtonShadow,
		/// <summary>Specifies the background color of a control.</summary>
		Control,
		/// <summary>Specifies the shadow color of a control.</summary>
		ControlDark,
		/// <summary>Specifies the darkest color in a scheme, which is the color of a control's outer border.</summary>
		ControlDarkDark,
		/// <summary>Specifies the color that is used for edging a control.</summary>
		ControlLight,
		/// <summary>Specifies the lightest color in a scheme, which is the color of a control's inner edging.</summary>
		ControlLightLight,
		/// <summary>Specifies the color of text in a control.</summary>
		ControlText,
		/// <summary>Specifies the color of the background of the operating system desktop.</summary>
		Desktop,
		/// <summary>Specifies the starting color of the gradient used in active caption titles.</summary>
		GradientActiveCaption,
		/// <summary>Specifies the ending color of the gradient used in inactive caption titles.</summary>
		GradientInactiveCaption,
		/// <summary>Specifies the color of disabled, or grayed out, text.</summary>
		GrayText,
		/// <summary>Specifies the background color of selected controls.</summary>
		Highlight,
		/// <summary>Specifies the text color of selected controls.</summary>
		HighlightText,
		/// <summary>Specifies the color used to designate a hot-tracked item. Single-clicking a hot-tracked item executes the item.</summary>
		HotTrack,
		/// <summary>Specifies the color of an inactive window's border.</summary>
		InactiveBorder,
		/// <summary>Specifies the color of an inactive window's caption.</summary>
		InactiveCaption,
		/// <summary>Specifies the color of text in an inactive caption.</summary>
		InactiveCaptionText,
		/// <summary>Specifies the background color for tool tips.</summary>
		Info,
		/// <summary>Specifies the text color for tool tips.</summary>
		InfoText,
		/// <summary>Specifies the background color for the menu bar.</summary>
		Menu,
		/// <summary>Specifies the background color for the menu bar's container.</summary>
		MenuBar,
		/// <summary>Specifies the color used to highlight menu items when the menu appears as a flat menu.</summary>
		MenuHighlight,
		/// <summary>Specifies the text color for menus.</summary>
		MenuText,
		/// <summary>Specifies the background color of scroll bars.</summary>
		ScrollBar,
		/// <summary>Specifies the background color of windows.</summary>
		Window,
		/// <summary>Specifies the color of window frames.</summary>
		WindowFrame,
		/// <summary>Specifies the color of text in windows.</summary>
		WindowText
	}

	/// <summary>
	/// Left is zero, so an unset TextAlignment reads as Left.
	/// </summary>
	internal enum TextAlignment { Left, Right, Center, Justify }
	internal enum FlowDirection { LeftToRight, RightToLeft }
	/// <summary>
	/// Gray is zero, so an unset ColorSpaceType reads as Gray.
	/// </summary>
	internal enum ColorSpaceType
	{
		Gray,
		Indexed,
		Rgb,
		Cmyk,
		LinearGradient
	}

	internal enum TextDecorationStyle
	{
		Single,
		Double,
		Wavy,
		WavyDouble
	}

	/// <summary>
	/// Byte-backed. The order 0 to 3 matches the rendering-intent numbers of the ICC profile
	/// header, so keep it if values are cast to or from those numbers.
	/// </summary>
	internal enum ColorRenderingIntent : byte
	{
		Perceptual,
		RelativeColorimetric,
		Saturation,
		AbsoluteColorimetric
	}

	/// <summary>
	/// BoldItalic = 3 equals Bold | Italic. Underline, Strikeout and DoubleStrikeout are separate
	/// bits, so bold underlined is 1 | 4 = 5. Regular is zero, so HasFlag(Regular) is true for
	/// every value; test for it with equality.
	/// </summary>
	[Flags]
	internal enum Win32FontStyle
	{
		Regular = 0b_000000,
		Bold = 0b_000001,
		Italic = 0b_000010,
		BoldItalic = 0b_000011,
		Underline = 0b_000100,
		Strikeout = 0b_001000,
		DoubleStrikeout = 0b_010000
	}

	/// <summary>
	/// These two functions take part in converting colors to CMYK. BlackGeneration yields the black
	/// amount, and UndercolorRemoval yields how much is taken off the other three inks.
	/// </summary>
	internal interface IColorConvertContext
	{
		Func<double, double> UndercolorRemoval { get; }
		Func<double, double> BlackGeneration { get; }
	}

	internal interface ITypeface : IEquatable<ITypeface>
	{
		IFontFamily FontFamily { get; }
		TypefaceAxes Axes { get; }
		IFontFamily FallbackFontFamily { get; }

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		CanonicalTypeface _canonical { get; set; }

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		bool _canonicalIsNull { get; set; }

		bool IsCanonical { get; }
	}

	internal interface IFontFamily : IEquatable<IFontFamily>
	{
		/// <summary>
		/// _id returns a reference, so callers read or modify the stored identifier in place rather
		/// than through a copy.
		/// </summary>
		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		ref FontFamilyIdentifier _id { get; }

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		CanonicalFontFamily _canonical { get; set; }

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		bool _canonicalIsNull { get; set; }

		bool IsCanonical { get; }
	}

	internal interface IGlyphTypeface : IEquatable<IGlyphTypeface>
	{
		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		GlyphTypefaceIdentifier _id { get; }

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		CanonicalGlyphTypeface _canonical { get; set; }

		bool IsCanonical { get; }
	}
}
