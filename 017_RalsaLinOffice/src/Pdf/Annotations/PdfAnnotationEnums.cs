/*
 * Enumerations that describe PDF annotations: their flags, kinds, border, highlight and line-end
 * styles, markup intents, scaling conditions, the icons for sticky notes, file attachments, sounds
 * and stamps, and where text sits relative to an icon. A member marked with PdfEnumName carries
 * the name string given in the attribute. In the name-mapped enums, Unknown is 0 and carries null.
 * Member names and strings often differ, so a name must be read from the attribute, not from the
 * member. PdfAppearanceName gathers the icon kinds into one flat list.
 */
using System;
using System.ComponentModel;
using RalsaLin.Office.Pdf.Actions;
using RalsaLin.Office.Pdf.Content.Patterns;
using RalsaLin.Office.Pdf.Objects;
using RalsaLin.Office.Pdf.Objects.OptionalContent;
using RalsaLin.Office.Pdf.Objects.ResourceDictionary;
using RalsaLin.Office.Security.Cryptography.X509Certificates;

namespace RalsaLin.Office.Pdf.Annotations
{
	/// <summary>
	/// Each member is one bit: Invisible 1, Hidden 2, Print 4, and so on up to LockedContents 512.
	/// Values are combined with |; for example Print | ReadOnly = 4 | 64 = 68.
	/// </summary>
	[Flags]
	internal enum PdfAnnotationFlags
	{
		None = 0,
		Invisible = 1 << 0,
		Hidden = 1 << 1,
		Print = 1 << 2,
		NoZoom = 1 << 3,
		NoRotate = 1 << 4,
		NoView = 1 << 5,
		ReadOnly = 1 << 6,
		Locked = 1 << 7,
		ToggleNoView = 1 << 8,
		LockedContents = 1 << 9,
	}

	/// <summary>
	/// The sticky-note members hold values 1 to 17 in the same order as PdfStickyNoteIcon, so those
	/// numbers coincide. The file-attachment group starts at 18 (FileAttachmentGraph), while
	/// PdfFileAttachmentIcon.Graph is 1. A direct cast from the file-attachment, sound or stamp
	/// icon enums therefore does not line up.
	/// </summary>
	internal enum PdfAppearanceName
	{
		Unknown,
		StickyNoteCheckmark,
		StickyNoteInsertTextCheckmark,
		StickyNoteCircle,
		StickyNoteComment,
		StickyNoteCross,
		StickyNoteCrossHairs,
		StickyNoteHelp,
		StickyNoteInsertText,
		StickyNoteKey,
		StickyNoteNewParagraph,
		StickyNoteTextNote,
		StickyNoteParagraph,
		StickyNoteRightArrow,
		StickyNoteRightPointer,
		StickyNoteStar,
		StickyNoteUpArrow,
		StickyNoteUpLeftArrow,
		FileAttachmentGraph,
		FileAttachmentPaperclip,
		FileAttachmentAttachment,
		FileAttachmentTag,
		SoundEar,
		SoundMicrophone,
		SoundSound,
		StampApproved,
		StampExperimental,
		StampNotApproved,
		StampAsIs,
		StampExpired,
		StampNotForPublicRelease,
		StampConfidential,
		StampFinal,
		StampSold,
		StampDepartmental,
		StampForComment,
		StampTopSecret,
		StampDraft,
		StampForPublicRelease,
		StampStandardBusinessApproved,
		StampStandardBusinessNotApproved,
		StampStandardBusinessDraft,
		StampStandardBusinessFinal,
		StampStandardBusinessCompleted,
		StampStandardBusinessConfidential,
		StampStandardBusinessForPublicRelease,
		StampStandardBusinessNotForPublicRelease,
		StampStandardBusinessForComment,
		StampStandardBusinessVoid,
		StampStandardBusinessPreliminaryResults,
		StampStandardBusinessInformationOnly,
		StampSignHereWitness,
		StampSignHereInitialHere,
		StampSignHereSignHere,
		StampSignHereAccepted,
		StampSignHereRejected,
		StampDynamicRevised,
		StampDynamicReviewed,
		StampDynamicReceived,
		StampDynamicApproved,
		StampDynamicConfidential,
	}

	/// <summary>
	/// The three appearance states an annotation can show. Normal is 0 and so the default.
	/// </summary>
	internal enum PdfAppearanceTrigger
	{
		Normal,
		Rollover,
		Down,
	}

	/// <summary>
	/// Unknown is 0 and carries null, so an unset border style reads as Unknown. The other styles
	/// map to one-letter names.
	/// </summary>
	internal enum PdfBorderStyle
	{
		[PdfEnumName(null)]
		Unknown,

		[PdfEnumName("S")]
		Solid,

		[PdfEnumName("D")]
		Dashed,

		[PdfEnumName("B")]
		Beveled,

		[PdfEnumName("I")]
		Inset,

		[PdfEnumName("U")]
		Underlined,
	}

	/// <summary>
	/// Only ThreeD carries an explicit name, because "3D" cannot be a C# identifier; the other
	/// members have no attribute.
	/// </summary>
	[System.Reflection.Obfuscation]
	internal enum PdfAnnotationType
	{
		[PdfEnumName(null)]
		Unknown,

		Text,
		Link,
		FreeText,
		Line,
		Square,
		Circle,
		Polygon,
		PolyLine,
		Highlight,
		Underline,
		Squiggly,
		StrikeOut,
		Stamp,
		Caret,
		Ink,
		Popup,
		FileAttachment,
		Sound,
		Movie,
		Widget,
		Screen,
		PrinterMark,
		TrapNet,
		Watermark,

		[PdfEnumName("3D")]
		ThreeD,

		Redact,
		Projection,
		RichMedia,
	}

	/// <summary>
	/// Attachment is written as PushPin, so here the member name and the string differ.
	/// </summary>
	[System.Reflection.Obfuscation]
	internal enum PdfFileAttachmentIcon
	{
		[PdfEnumName(null)]
		Unknown,

		Graph,
		Paperclip,

		[PdfEnumName("PushPin")]
		Attachment,

		Tag,
	}

	/// <summary>
	/// Each highlight mode maps to a single letter. Unknown (0, null) is a different value from
	/// None, which maps to N.
	/// </summary>
	internal enum PdfHighlightMode
	{
		[PdfEnumName(null)]
		Unknown,

		[PdfEnumName("N")]
		None,

		[PdfEnumName("I")]
		Invert,

		[PdfEnumName("O")]
		Outline,

		[PdfEnumName("P")]
		Push,

		[PdfEnumName("T")]
		Toggle,
	}

	/// <summary>
	/// Unknown (0, null name) is separate from None, which has no attribute. Round is named Circle.
	/// The arrow styles carry Arrow in their names, and the reversed ones add a leading R.
	/// </summary>
	internal enum PdfLineEndStyle
	{
		[PdfEnumName(null)]
		Unknown,

		None,

		[PdfEnumName("OpenArrow")]
		Open,

		[PdfEnumName("ClosedArrow")]
		Closed,

		[PdfEnumName("ROpenArrow")]
		OpenReverse,

		[PdfEnumName("RClosedArrow")]
		ClosedReverse,

		Butt,
		Diamond,

		[PdfEnumName("Circle")]
		Round,

		Square,
		Slash,
	}

	/// <summary>
	/// TextBox, TextCallout and TextComment hold 1, 2 and 3, and each maps to a FreeText-prefixed
	/// name.
	/// </summary>
	internal enum PdfMarkupAnnotationIntent
	{
		[PdfEnumName(null)]
		Unknown,

		[PdfEnumName("FreeText")]
		TextBox,

		[PdfEnumName("FreeTextCallout")]
		TextCallout,

		[PdfEnumName("FreeTextTypeWriter")]
		TextComment,
	}

	/// <summary>
	/// Holds the same value as PdfMarkupAnnotationIntent.TextComment (3) but carries the spelling
	/// FreeTextTypewriter, with a lowercase w. A cast between the two enums keeps the number while
	/// switching which name string the attribute gives.
	/// </summary>
	internal enum PdfMarkupAnnotationIntentAdobe
	{
		[PdfEnumName("FreeTextTypewriter")]
		TextComment = (int)PdfMarkupAnnotationIntent.TextComment,
	}

	/// <summary>
	/// There is no Unknown member, so the default value 0 is Always.
	/// </summary>
	internal enum PdfScaleCondition
	{
		[PdfEnumName("A")]
		Always,

		[PdfEnumName("B")]
		ContentTooBig,

		[PdfEnumName("S")]
		ContentTooSmall,

		[PdfEnumName("N")]
		Never,
	}

	/// <summary>
	/// Microphone and Sound are written as Mic and Speaker; Ear has no attribute.
	/// </summary>
	[System.Reflection.Obfuscation]
	internal enum PdfSoundIcon
	{
		[PdfEnumName(null)]
		Unknown,

		Ear,

		[PdfEnumName("Mic")]
		Microphone,

		[PdfEnumName("Speaker")]
		Sound,
	}

	/// <summary>
	/// The first fourteen stamps after Unknown have no attribute. The grouped stamps carry short
	/// prefixed names, as their attributes show, and the Dynamic ones begin with #.
	/// </summary>
	[System.Reflection.Obfuscation]
	internal enum PdfStampIcon
	{
		[PdfEnumName(null)]
		Unknown,

		Approved,
		Experimental,
		NotApproved,
		AsIs,
		Expired,
		NotForPublicRelease,
		Confidential,
		Final,
		Sold,
		Departmental,
		ForComment,
		TopSecret,
		Draft,
		ForPublicRelease,

		[PdfEnumName("SBApproved")]
		StandardBusinessApproved,

		[PdfEnumName("SBNotApproved")]
		StandardBusinessNotApproved,

		[PdfEnumName("SBDraft")]
		StandardBusinessDraft,

		[PdfEnumName("SBFinal")]
		StandardBusinessFinal,

		[PdfEnumName("SBCompleted")]
		StandardBusinessCompleted,

		[PdfEnumName("SBConfidential")]
		StandardBusinessConfidential,

		[PdfEnumName("SBForPublicRelease")]
		StandardBusinessForPublicRelease,

		[PdfEnumName("SBNotForPublicRelease")]
		StandardBusinessNotForPublicRelease,

		[PdfEnumName("SBForComment")]
		StandardBusinessForComment,

		[PdfEnumName("SBVoid")]
		StandardBusinessVoid,

		[PdfEnumName("SBPreliminaryResults")]
		StandardBusinessPreliminaryResults,

		[PdfEnumName("SBInformationOnly")]
		StandardBusinessInformationOnly,

		[PdfEnumName("SHWitness")]
		SignHereWitness,

		[PdfEnumName("SHInitialHere")]
		SignHereInitialHere,

		[PdfEnumName("SHSignHere")]
		SignHereSignHere,

		[PdfEnumName("SHAccepted")]
		SignHereAccepted,

		[PdfEnumName("SBRejected")]
		SignHereRejected,

		[PdfEnumName("#DRevised")]
		DynamicRevised,

		[PdfEnumName("#DReviewed")]
		DynamicReviewed,

		[PdfEnumName("#DReceived")]
		DynamicReceived,

		[PdfEnumName("#DApproved")]
		DynamicApproved,

		[PdfEnumName("#DConfidential")]
		DynamicConfidential,
	}

	/// <summary>
	/// Checkmark is written as Check, while InsertTextCheckmark is written as Checkmark. Mapping by
	/// member name would therefore pick the wrong entry.
	/// </summary>
	[System.Reflection.Obfuscation]
	internal enum PdfStickyNoteIcon
	{
		[PdfEnumName(null)]
		Unknown,

		[PdfEnumName("Check")]
		Checkmark,

		[PdfEnumName("Checkmark")]
		InsertTextCheckmark,

		Circle,
		Comment,
		Cross,
		CrossHairs,
		Help,

		[PdfEnumName("Insert")]
		InsertText,

		Key,
		NewParagraph,

		[PdfEnumName("Note")]
		TextNote,

		Paragraph,
		RightArrow,
		RightPointer,
		Star,
		UpArrow,
		UpLeftArrow,
	}

	/// <summary>
	/// No member carries a name attribute. TextOnly is 0 and so the default placement.
	/// </summary>
	internal enum PdfTextPlacement
	{
		TextOnly,
		IconOnly,
		TextBelowIcon,
		TextAboveIcon,
		TextRightOfIcon,
		TextLeftOfIcon,
		TextOverIcon,
	}
}
