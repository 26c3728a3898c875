namespace RalsaLin.Document {
	// Enums of the document model (their orders follow the converters that index or cast them).

	/// <summary>Order follows the unit table of LengthUnitConverter.</summary>
	public enum LengthUnit {
		Point,
		Pixel,
		Inch,
		Millimeter,
		Centimeter,
		Pica,
		Twip,
		Emu,
	}

	public enum HorizontalAlignment {
		Left,
		Center,
		Right,
		Justify,
	}

	public enum HeaderFooterType {
		HeaderFirst,
		HeaderDefault,
		HeaderEven,
		FooterFirst,
		FooterDefault,
		FooterEven,
	}

	public enum HorizontalPositionAnchor {
		Margin,
		Page,
		Column,
		Character,
		LeftMargin,
		RightMargin,
		InsideMargin,
		OutsideMargin,
		TopLeftCorner,
	}

	public enum HorizontalPositionType {
		Absolute,
		Left,
		Center,
		Right,
		Inside,
		Outside,
		LeftAlignInside,
		RightAlignInside,
		PositionValue,
		Position,
	}

	/// <summary>Level1 to Level9 are 1 to 9 (OpenXmlConvert adds one to the file's 0-based level).</summary>
	public enum OutlineLevel {
		BodyText,
		Level1,
		Level2,
		Level3,
		Level4,
		Level5,
		Level6,
		Level7,
		Level8,
		Level9,
		None,
	}

	public enum NumberStyle {
		None,
		Decimal,
		UpperRoman,
		LowerRoman,
		UpperLetter,
		LowerLetter,
		Bullet,
		DecimalZero,
		Chicago,
		JapaneseCounting,
		ChineseCounting,
	}

	public enum LineSpacingRule {
		Multiple,
		Exactly,
		AtLeast,
		Fixed,
		Minimum,
	}

	[System.Flags]
	public enum MultipleBorderTypes {
		None = 0,
		Left = 1,
		Top = 2,
		Right = 4,
		Bottom = 8,
		InsideHorizontal = 16,
		InsideVertical = 32,
		DiagonalDown = 64,
		DiagonalUp = 128,
		Outside = Left | Top | Right | Bottom,
		Inside = InsideHorizontal | InsideVertical,
		All = Outside | Inside,
	}

	public enum SpecialCharacterType {
		LineBreak,
		PageBreak,
		ColumnBreak,
		Tab,
		CarriageReturn,
		NoteMark,
		EndNoteMark,
		CustomMark,
		Separator,
		ContinuationSeparator,
	}

	public enum TabStopLeader {
		None,
		Dot,
		Hyphen,
		Underscore,
	}

	public enum TabStopAlignment {
		Left,
		Center,
		Right,
		Decimal,
		Bar,
		List,
		Clear,
		None,
	}

	public enum StyleType {
		Paragraph,
		Character,
		Table,
		List,
	}

	public enum ListTrailingCharacter {
		Tab,
		Space,
		Nothing,
	}

	public enum NoteType {
		Footnote,
		Endnote,
	}

	public enum LineNumberRestartSetting {
		NewPage,
		NewSection,
		Continuous,
		None,
	}

	public enum Orientation {
		Portrait,
		Landscape,
	}

	public enum SectionStart {
		NewPage,
		Continuous,
		EvenPage,
		OddPage,
	}

	public enum PageVerticalAlignment {
		Top,
		Center,
		Justify,
		Bottom,
	}

	/// <summary>
	/// The renderer's format table is indexed by this order, so new members go at the end.
	/// </summary>
	public enum PictureFormat {
		Jpeg,
		Gif,
		Png,
		Tiff,
		Emf,
		Wmf,
		Svg,
	}

	public enum ListTemplateType {
		None,
		Bullet,
		BulletCircle,
		BulletSquare,
		BulletDiamonds,
		BulletArrow,
		BulletCheckmark,
		NumberWithDot,
		NumberWithBracket,
		LowerLetterWithDot,
		LowerLetterWithBracket,
		UpperLetterWithDot,
		LowerRomanNumberWithDot,
		UpperRomanNumberWithDot,
	}

	public enum ListStyleType {
		SingleLevel,
		MultiLevel,
		HybridMultiLevel,
	}

	public enum StyleTemplateType {
		Normal,
		Heading1,
		Heading2,
		Heading3,
		Heading4,
		Heading5,
		Heading6,
		FootnoteText,
		FootnoteReference,
		EndnoteText,
		EndnoteReference,
		LineNumber,
		TableGrid,
		PlaceholderText,
	}

	public enum ContentControlType {
		RichText,
		PlainText,
		CheckBox,
		Date,
		Picture,
		ComboBox,
		DropDownList,
		DocPartObj,
		BuildingBlockGallery,
		RepeatingSection,
		RepeatingSectionItem,
		Equation,
		Citation,
		Bibliography,
		Group,
	}

	public enum FormTextType {
		Regular,
		Number,
		Date,
		CurrentDate,
		CurrentTime,
		Calculation,
		RegularText,
	}

	public enum FieldType {
		None,
		Unknown,
		AddressBlock,
		Advance,
		Ask,
		Author,
		AutoNum,
		AutoNumLgl,
		AutoNumOut,
		AutoText,
		AutoTextList,
		BarCode,
		Bibliography,
		Citation,
		Comments,
		Compare,
		CreateDate,
		Database,
		Date,
		DisplayBarcode,
		DocProperty,
		DocVariable,
		EditTime,
		Eq,
		FileName,
		FileSize,
		FillIn,
		FormCheckBox,
		FormDropDown,
		FormText,
		Formula,
		GoToButton,
		GreetingLine,
		Hyperlink,
		If,
		IncludePicture,
		IncludeText,
		Index,
		Info,
		Keywords,
		LastSavedBy,
		Link,
		ListNum,
		MacroButton,
		MergeBarcode,
		MergeField,
		MergeRec,
		MergeSeq,
		Next,
		NextIf,
		NoteRef,
		NumChars,
		NumPages,
		NumWords,
		Page,
		PageRef,
		Print,
		PrintDate,
		Quote,
		RD,
		Ref,
		RevNum,
		SaveDate,
		Section,
		SectionPages,
		Seq,
		Set,
		SkipIf,
		StyleRef,
		Subject,
		Symbol,
		TA,
		TC,
		Template,
		Time,
		Title,
		TOA,
		TOC,
		UserAddress,
		UserInitials,
		UserName,
		XE,
		TextInput,
	}

	public enum FreeLimitReachedAction {
		ThrowException,
		Stop,
		ContinueAsTrial,
	}

	public enum HtmlType {
		Html,
		Mhtml,
	}

	public enum XmlType {
		FlatOPC,
		WordML,
	}

	public enum PdfLoadType {
		Default,
		HighFidelity,
	}

	public enum PaperType {
		Custom,
		Letter,
		Legal,
		Executive,
		A3,
		A4,
		A5,
		A6,
		B4,
		B5,
		Paper11x17,
		EnvelopeDL,
		EnvelopeC5,
		None,
	}

	/// <summary>Handed on as its number to the PDF writer's own conformance level.</summary>
	public enum PdfConformanceLevel {
		None,
	}

	/// <summary>Order follows the pixel format table of WpfBitmapWriter, which is indexed by it.</summary>
	public enum PixelFormat {
		Default,
		Bgr101010,
		Bgr24,
		Bgr32,
		Bgr555,
		Bgr565,
		Bgra32,
		BlackWhite,
		Cmyk32,
		Gray16,
		Gray2,
		Gray32Float,
		Gray4,
		Gray8,
		Pbgra32,
		Prgba128Float,
		Prgba64,
		Rgb128Float,
		Rgb24,
		Rgb48,
		Rgba128Float,
		Rgba64,
	}

	/// <summary>Order follows the image settings' format numbers (those of RalsaLin.Pdf.ImageSaveFormat).</summary>
	public enum ImageSaveFormat {
		Bmp,
		Gif,
		Jpeg,
		Png,
		Tiff,
		Wmp,
	}

	/// <summary>The PDF user access permission bits, handed on as their number to the PDF writer.</summary>
	[System.Flags]
	public enum PdfPermissions {
		None = 0,
		Printing = 4,
		ModifyingDocument = 8,
		CopyingContent = 16,
		EditingAnnotations = 32,
		FillingForm = 256,
		ContentAccessibility = 512,
		DocumentAssembly = 1024,
		HighResolutionPrinting = 2048,
		All = Printing | ModifyingDocument | CopyingContent | EditingAnnotations | FillingForm | ContentAccessibility | DocumentAssembly | HighResolutionPrinting,
	}

	/// <summary>Handed on as its number to the TIFF encoder's compression option.</summary>
	public enum TiffCompression {
		Default,
	}
}

namespace RalsaLin.Document.Drawing {
	public enum LineEndType {
		None,
		Arrow,
		Triangle,
		Stealth,
		Diamond,
		Oval,
	}

	public enum LineEndLength {
		Small,
		Medium,
		Large,
	}

	public enum LineEndWidth {
		Small,
		Medium,
		Large,
	}

	public enum TextAutoFit {
		None,
		ResizeShapeToFitText,
		ShrinkTextOnOverflow,
		FitShape,
	}
}

namespace RalsaLin.Document.CustomMarkups {
	public enum CalendarType {
		None,
		Gregorian,
		GregorianArabic,
		GregorianEnglish,
		GregorianMiddleEastFrench,
		GregorianTransliteratedEnglish,
		GregorianTransliteratedFrench,
		Hebrew,
		Hijri,
		Japan,
		Korean,
		Saka,
		Taiwan,
		Thai,
	}

	public enum DateStorageFormat {
		Text,
		Date,
		DateTime,
	}

	public enum ContentControlDisplayMode {
		BoundingBox,
		StartEndTag,
		None,
	}
}

namespace RalsaLin.Document {
	public enum TextDirection {
		Horizontal,
		Rotate90,
		Rotate270,
		LeftToRight,
	}
}
