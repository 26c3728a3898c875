/*
 * Translates between the document model's enums and the RTF control-word names or integer codes
 * that stand for them, in both directions. Most settings have a From method that goes from model
 * to RTF and a To method that goes back, written as mirror-image switches, so a new enum member or
 * control word has to be added to both. Unmapped input throws NotImplementedException in most
 * methods; a few instead fall back to a default value, null or Unknown. Field types differ: they
 * go through two static dictionaries, and the second is built from the first when the type
 * initializes. No method keeps or changes any state, so call order does not matter.
 */
using System;
using System.Collections.Generic;
using System.Linq;

using RalsaLin.Office.Document.Tables;

namespace RalsaLin.Office.Document.Rtf
{
	/// <summary>
	/// The returned strings are control-word names with no leading backslash. Several pairs are not
	/// exact inverses, because more than one input can map to the same output; the comments on
	/// those methods give the round-trip result.
	/// </summary>
	internal static class RtfConvert
	{
		/// <summary>
		/// Maps every BorderStyle member listed here to its brdr* word, for example Double to
		/// "brdrdb". A member with no case, including any added to the enum later, throws.
		/// ToBorderStyle must be given the same word so that parsing still matches writing.
		/// </summary>
		public static string FromBorderStyle(BorderStyle borderStyle)
		{
			switch (borderStyle)
			{
				case BorderStyle.None: return "brdrnone";
				case BorderStyle.Single: return "brdrs";
				case BorderStyle.Double: return "brdrdb";
				case BorderStyle.Triple: return "brdrtriple";
				case BorderStyle.Dotted: return "brdrdot";
				case BorderStyle.Dashed: return "brdrdash";
				case BorderStyle.DashSmallGap: return "brdrdashsm";
				case BorderStyle.DotDash: return "brdrdashd";
				case BorderStyle.DotDotDash: return "brdrdashdd";
				case BorderStyle.Wave: return "brdrwavy";
				case BorderStyle.DoubleWave: return "brdrwavydb";
				case BorderStyle.Outset: return "brdroutset";
				case BorderStyle.Inset: return "brdrinset";
				case BorderStyle.DashDotStroked: return "brdrdashdotstr";
				case BorderStyle.Emboss3D: return "brdremboss";
				case BorderStyle.Engrave3D: return "brdrengrave";
				case BorderStyle.ThickThinLargeGap: return "brdrthtnlg";
				case BorderStyle.ThickThinMediumGap: return "brdrthtnmg";
				case BorderStyle.ThickThinSmallGap: return "brdrthtnsg";
				case BorderStyle.ThinThickLargeGap: return "brdrtnthlg";
				case BorderStyle.ThinThickMediumGap: return "brdrtnthmg";
				case BorderStyle.ThinThickSmallGap: return "brdrtnthsg";
				case BorderStyle.ThinThickThinLargeGap: return "brdrtnthtnlg";
				case BorderStyle.ThinThickThinMediumGap: return "brdrtnthtnmg";
				case BorderStyle.ThinThickThinSmallGap: return "brdrtnthtnsg";
				default: throw new NotImplementedException();
			}
		}

		/// <summary>
		/// Exact inverse of FromBorderStyle for the 25 words listed. Matching is case-sensitive and
		/// exact, so "BRDRS" or a word followed by a numeric parameter throws
		/// NotImplementedException. Callers must pass the bare control-word name.
		/// </summary>
		public static BorderStyle ToBorderStyle(string value)
		{
			switch (value)
			{
				case "brdrnone": return BorderStyle.None;
				case "brdrs": return BorderStyle.Single;
				case "brdrdb": return BorderStyle.Double;
				case "brdrtriple": return BorderStyle.Triple;
				case "brdrdot": return BorderStyle.Dotted;
				case "brdrdash": return BorderStyle.Dashed;
				case "brdrdashsm": return BorderStyle.DashSmallGap;
				case "brdrdashd": return BorderStyle.DotDash;
				case "brdrdashdd": return BorderStyle.DotDotDash;
				case "brdrwavy": return BorderStyle.Wave;
				case "brdrwavydb": return BorderStyle.DoubleWave;
				case "brdroutset": return BorderStyle.Outset;
				case "brdrinset": return BorderStyle.Inset;
				case "brdrdashdotstr": return BorderStyle.DashDotStroked;
				case "brdremboss": return BorderStyle.Emboss3D;
				case "brdrengrave": return BorderStyle.Engrave3D;
				case "brdrtnthlg": return BorderStyle.ThinThickLargeGap;
				case "brdrtnthmg": return BorderStyle.ThinThickMediumGap;
				case "brdrtnthsg": return BorderStyle.ThinThickSmallGap;
				case "brdrthtnlg": return BorderStyle.ThickThinLargeGap;
				case "brdrthtnmg": return BorderStyle.ThickThinMediumGap;
				case "brdrthtnsg": return BorderStyle.ThickThinSmallGap;
				case "brdrtnthtnlg": return BorderStyle.ThinThickThinLargeGap;
				case "brdrtnthtnmg": return BorderStyle.ThinThickThinMediumGap;
				case "brdrtnthtnsg": return BorderStyle.ThinThickThinSmallGap;
				default: throw new NotImplementedException();
			}
		}

		/// <summary>
		/// Maps a built-in document property to the name of its RTF info-group destination. Two
		/// names differ from the enum member: LastSavedBy writes "operator", and Comments writes
		/// the singular "comment". The three date properties map to the time destinations creatim,
		/// revtim and printim.
		/// </summary>
		public static string FromBuiltInDocumentProperty(BuiltInDocumentProperty property)
		{
			switch (property)
			{
				case BuiltInDocumentProperty.Title: return "title";
				case BuiltInDocumentProperty.Subject: return "subject";
				case BuiltInDocumentProperty.Author: return "author";
				case BuiltInDocumentProperty.Manager: return "manager";
				case BuiltInDocumentProperty.Company: return "company";
				case BuiltInDocumentProperty.LastSavedBy: return "operator";
				case BuiltInDocumentProperty.Category: return "category";
				case BuiltInDocumentProperty.Keywords: return "keywords";
				case BuiltInDocumentProperty.Comments: return "comment";
				case BuiltInDocumentProperty.HyperlinkBase: return "hlinkbase";
				case BuiltInDocumentProperty.DateContentCreated: return "creatim";
				case BuiltInDocumentProperty.DateLastSaved: return "revtim";
				case BuiltInDocumentProperty.DateLastPrinted: return "printim";
				default: throw new NotImplementedException();
			}
		}

		/// <summary>
		/// Inverse of FromBuiltInDocumentProperty. Any other info-group name, such as one for a
		/// custom property, throws NotImplementedException rather than being skipped. Callers
		/// reading unknown info entries therefore need to screen the name first or catch the
		/// exception.
		/// </summary>
		public static BuiltInDocumentProperty ToBuiltInDocumentProperty(string value)
		{
			switch (value)
			{
				case "title": return BuiltInDocumentProperty.Title;
				case "subject": return BuiltInDocumentProperty.Subject;
				case "author": return BuiltInDocumentProperty.Author;
				case "manager": return BuiltInDocumentProperty.Manager;
				case "company": return BuiltInDocumentProperty.Company;
				case "operator": return BuiltInDocumentProperty.LastSavedBy;
				case "category": return BuiltInDocumentProperty.Category;
				case "keywords": return BuiltInDocumentProperty.Keywords;
				case "comment": return BuiltInDocumentProperty.Comments;
				case "hlinkbase": return BuiltInDocumentProperty.HyperlinkBase;
				case "creatim": return BuiltInDocumentProperty.DateContentCreated;
				case "revtim": return BuiltInDocumentProperty.DateLastSaved;
				case "printim": return BuiltInDocumentProperty.DateLastPrinted;
				default: throw new NotImplementedException();
			}
		}

		/// <summary>
		/// Gives the protection control word for each of the four restriction types.
		/// FromEditingRestrictionTypeLevel encodes the same four types separately as an integer
		/// from 0 to 3.
		/// </summary>
		public static string FromEditingRestrictionType(EditingRestrictionType type)
		{
			switch (type)
			{
				case EditingRestrictionType.TrackedChanges: return "revprot";
				case EditingRestrictionType.Comments: return "annotprot";
				case EditingRestrictionType.FillingForms: return "formprot";
				case EditingRestrictionType.NoChanges: return "readprot";
				default: throw new NotImplementedException();
			}
		}

		/// <summary>
		/// Inverse of FromEditingRestrictionType. Only the four protection words are accepted, and
		/// anything else throws.
		/// </summary>
		public static EditingRestrictionType ToEditingRestrictionType(string value)
		{
			switch (value)
			{
				case "revprot": return EditingRestrictionType.TrackedChanges;
				case "annotprot": return EditingRestrictionType.Comments;
				case "formprot": return EditingRestrictionType.FillingForms;
				case "readprot": return EditingRestrictionType.NoChanges;
				default: throw new NotImplementedException();
			}
		}

		/// <summary>
		/// Integer form of the restriction type, in the same order as the string mapping:
		/// TrackedChanges 0, Comments 1, FillingForms 2, NoChanges 3. This lets a restriction be
		/// written as a numbered parameter instead of a separate word.
		/// </summary>
		public static int FromEditingRestrictionTypeLevel(EditingRestrictionType type)
		{
			switch (type)
			{
				case EditingRestrictionType.TrackedChanges: return 0;
				case EditingRestrictionType.Comments: return 1;
				case EditingRestrictionType.FillingForms: return 2;
				case EditingRestrictionType.NoChanges: return 3;
				default: throw new NotImplementedException();
			}
		}

		/// <summary>
		/// Inverse of FromEditingRestrictionTypeLevel. Values outside 0 to 3, including negatives,
		/// throw. For example, 2 reads back as FillingForms.
		/// </summary>
		public static EditingRestrictionType ToEditingRestrictionTypeLevel(int level)
		{
			switch (level)
			{
				case 0: return EditingRestrictionType.TrackedChanges;
				case 1: return EditingRestrictionType.Comments;
				case 2: return EditingRestrictionType.FillingForms;
				case 3: return EditingRestrictionType.NoChanges;
				default: throw new NotImplementedException();
			}
		}

		/// <summary>
		/// Picks the section-break word. Continuous writes "sbknone", meaning no break, while the
		/// other three name the page the new section starts on.
		/// </summary>
		public static string FromSectionStart(SectionStart sectionStart)
		{
			switch (sectionStart)
			{
				case SectionStart.Continuous: return "sbknone";
				case SectionStart.NewPage: return "sbkpage";
				case SectionStart.EvenPage: return "sbkeven";
				case SectionStart.OddPage: return "sbkodd";
				default: throw new NotImplementedException();
			}
		}

		/// <summary>
		/// Inverse of FromSectionStart. Only the four sbk* words are accepted.
		/// </summary>
		public static SectionStart ToSectionStart(string value)
		{
			switch (value)
			{
				case "sbknone": return SectionStart.Continuous;
				case "sbkpage": return SectionStart.NewPage;
				case "sbkeven": return SectionStart.EvenPage;
				case "sbkodd": return SectionStart.OddPage;
				default: throw new NotImplementedException();
			}
		}

		/// <summary>
		/// Maps the five page-number styles that have pgn* words; every other NumberStyle throws.
		/// FromNumberStyle handles a wider set of styles but writes integer codes, not words.
		/// </summary>
		public static string FromPageNumberStyle(NumberStyle style)
		{
			switch (style)
			{
				case NumberStyle.Decimal: return "pgndec";
				case NumberStyle.UpperRoman: return "pgnucrm";
				case NumberStyle.LowerRoman: return "pgnlcrm";
				case NumberStyle.UpperLetter: return "pgnucltr";
				case NumberStyle.LowerLetter: return "pgnlcltr";
				default: throw new NotImplementedException();
			}
		}

		/// <summary>
		/// Inverse of FromPageNumberStyle for the five pgn* words. This overload-free name keeps it
		/// apart from the two ToNumberStyle methods, which read the list integer codes and the pn*
		/// paragraph-numbering words.
		/// </summary>
		public static NumberStyle ToPageNumberStyle(string value)
		{
			switch (value)
			{
				case "pgndec": return NumberStyle.Decimal;
				case "pgnucrm": return NumberStyle.UpperRoman;
				case "pgnlcrm": return NumberStyle.LowerRoman;
				case "pgnucltr": return NumberStyle.UpperLetter;
				case "pgnlcltr": return NumberStyle.LowerLetter;
				default: throw new NotImplementedException();
			}
		}

		/// <summary>
		/// Maps each of the three line-number restart settings to its word. NewSection writes
		/// "linerestart", while NewPage writes "lineppage".
		/// </summary>
		public static string FromLineNumberRestartSetting(LineNumberRestartSetting setting)
		{
			switch (setting)
			{
				case LineNumberRestartSetting.Continuous: return "linecont";
				case LineNumberRestartSetting.NewPage: return "lineppage";
				case LineNumberRestartSetting.NewSection: return "linerestart";
				default: throw new NotImplementedException();
			}
		}

		/// <summary>
		/// Inverse of FromLineNumberRestartSetting. Any other word throws.
		/// </summary>
		public static LineNumberRestartSetting ToLineNumberRestartSetting(string value)
		{
			switch (value)
			{
				case "linecont": return LineNumberRestartSetting.Continuous;
				case "lineppage": return LineNumberRestartSetting.NewPage;
				case "linerestart": return LineNumberRestartSetting.NewSection;
				default: throw new NotImplementedException();
			}
		}

		/// <summary>
		/// Page borders use the pgbrdr prefix and accept only the four sides. SingleBorderType
		/// members such as InsideHorizontal or the diagonals throw here, even though the table and
		/// cell variants below accept some of them.
		/// </summary>
		public static string FromPageSingleBorderType(SingleBorderType type)
		{
			switch (type)
			{
				case SingleBorderType.Top: return "pgbrdrt";
				case SingleBorderType.Bottom: return "pgbrdrb";
				case SingleBorderType.Left: return "pgbrdrl";
				case SingleBorderType.Right: return "pgbrdrr";
				default: throw new NotImplementedException();
			}
		}

		/// <summary>
		/// Inverse of FromPageSingleBorderType for the four page-border side words.
		/// </summary>
		public static SingleBorderType ToPageSingleBorderType(string value)
		{
			switch (value)
			{
				case "pgbrdrt": return SingleBorderType.Top;
				case "pgbrdrb": return SingleBorderType.Bottom;
				case "pgbrdrl": return SingleBorderType.Left;
				case "pgbrdrr": return SingleBorderType.Right;
				default: throw new NotImplementedException();
			}
		}

		/// <summary>
		/// Maps six header and footer kinds to their words. Default writes the bare "header" or
		/// "footer", Even adds an "l" suffix, and First adds an "f" suffix.
		/// </summary>
		public static string FromHeaderFooterType(HeaderFooterType type)
		{
			switch (type)
			{
				case HeaderFooterType.HeaderDefault: return "header";
				case HeaderFooterType.HeaderEven: return "headerl";
				case HeaderFooterType.HeaderFirst: return "headerf";
				case HeaderFooterType.FooterDefault: return "footer";
				case HeaderFooterType.FooterEven: return "footerl";
				case HeaderFooterType.FooterFirst: return "footerf";
				default: throw new NotImplementedException();
			}
		}

		/// <summary>
		/// More permissive than its writer: both "header" and "headerr" read as HeaderDefault, and
		/// both "footer" and "footerr" read as FooterDefault. After a round trip, a document that
		/// used the "r" forms is written back with the bare words.
		/// </summary>
		public static HeaderFooterType ToHeaderFooterType(string value)
		{
			switch (value)
			{
				case "header":
				case "headerr": return HeaderFooterType.HeaderDefault;
				case "headerl": return HeaderFooterType.HeaderEven;
				case "headerf": return HeaderFooterType.HeaderFirst;
				case "footer":
				case "footerr": return HeaderFooterType.FooterDefault;
				case "footerl": return HeaderFooterType.FooterEven;
				case "footerf": return HeaderFooterType.FooterFirst;
				default: throw new NotImplementedException();
			}
		}

		/// <summary>
		/// Maps each underline type to its ul* word. Single writes plain "ul", None writes
		/// "ulnone", and UnderlineNonSpaceCharactersOnly writes "ulw". The DoubleWave string must
		/// match exactly what ToUnderlineType accepts, so change both methods together.
		/// </summary>
		public static string FromUnderlineType(UnderlineType underlineType)
		{
			switch (underlineType)
			{
				case UnderlineType.None: return "ulnone";
				case UnderlineType.Single: return "ul";
				case UnderlineType.Double: return "uldb";
				case UnderlineType.Dotted: return "uld";
				case UnderlineType.Dashed: return "uldash";
				case UnderlineType.DotDash: return "uldashd";
				case UnderlineType.DotDotDash: return "uldashdd";
				case UnderlineType.Wave: return "ulwave";
				case UnderlineType.DoubleWave: return "ululdbwave";
				case UnderlineType.UnderlineNonSpaceCharactersOnly: return "ulw";
				default: throw new NotImplementedException();
			}
		}

		/// <summary>
		/// Accepts the ul* words and, for None, Single, Double, Dotted and the non-space form, also
		/// the "a"-prefixed variants. Both spellings give the same enum value, so "aul" and "ul"
		/// both return Single. The dash and wave styles have no "a" variant here, so "auldash"
		/// throws.
		/// </summary>
		public static UnderlineType ToUnderlineType(string value)
		{
			switch (value)
			{
				case "ulnone":
				case "aulnone": return UnderlineType.None;
				case "ul":
				case "aul": return UnderlineType.Single;
				case "uldb":
				case "auldb": return UnderlineType.Double;
				case "uld":
				case "auld": return UnderlineType.Dotted;
				case "uldash": return UnderlineType.Dashed;
				case "uldashd": return UnderlineType.DotDash;
				case "uldashdd": return UnderlineType.DotDotDash;
				case "ulwave": return UnderlineType.Wave;
				case "ululdbwave": return UnderlineType.DoubleWave;
				case "ulw":
				case "aulw": return UnderlineType.UnderlineNonSpaceCharactersOnly;
				default: throw new NotImplementedException();
			}
		}

		/// <summary>
		/// Converts an outline level to a zero-based number: LevelN writes N−1, so Level3 becomes
		/// 2. BodyText shares its label with default and therefore throws, so callers must skip
		/// writing a level for body text instead of passing it in.
		/// </summary>
		public static int FromOutlineLevel(OutlineLevel level)
		{
			switch (level)
			{
				case OutlineLevel.Level1: return 0;
				case OutlineLevel.Level2: return 1;
				case OutlineLevel.Level3: return 2;
				case OutlineLevel.Level4: return 3;
				case OutlineLevel.Level5: return 4;
				case OutlineLevel.Level6: return 5;
				case OutlineLevel.Level7: return 6;
				case OutlineLevel.Level8: return 7;
				case OutlineLevel.Level9: return 8;
				case OutlineLevel.BodyText: default: throw new NotImplementedException();
			}
		}

		/// <summary>
		/// Inverse of FromOutlineLevel for 0 to 8. Every other integer, including negatives and 9,
		/// returns BodyText instead of throwing. For example, 9 gives BodyText, and BodyText cannot
		/// be passed back through FromOutlineLevel.
		/// </summary>
		public static OutlineLevel ToOutlineLevel(int value)
		{
			switch (value)
			{
				case 0: return OutlineLevel.Level1;
				case 1: return OutlineLevel.Level2;
				case 2: return OutlineLevel.Level3;
				case 3: return OutlineLevel.Level4;
				case 4: return OutlineLevel.Level5;
				case 5: return OutlineLevel.Level6;
				case 6: return OutlineLevel.Level7;
				case 7: return OutlineLevel.Level8;
				case 8: return OutlineLevel.Level9;
				default: return OutlineLevel.BodyText;
			}
		}

		/// <summary>
		/// Returns null, not an exception, when the alignment has no value or is a member not
		/// listed here. Callers can use null to mean that no alignment word should be emitted.
		/// </summary>
		public static string FromParagraphHorizontalAlignment(HorizontalAlignment? alignment, bool isRightToLeft = false)
		{
			if (alignment.HasValue)
			{
				switch (alignment.Value)
				{
					// In right-to-left paragraphs, Left and Right are swapped: a Left alignment
					// with isRightToLeft true writes "qr". Center and Justify do not depend on
					// direction.
					case HorizontalAlignment.Left: return isRightToLeft ? "qr" : "ql";
					case HorizontalAlignment.Center: return "qc";
					case HorizontalAlignment.Right: return isRightToLeft ? "ql" : "qr";
					case HorizontalAlignment.Justify: return "qj";
				}
			}
			return null;
		}

		/// <summary>
		/// Inverse of FromParagraphHorizontalAlignment, with the same swap. "qr" read with
		/// isRightToLeft true gives Left, so round trips only hold if both calls receive the same
		/// direction flag. Unlike the writer, an unknown word throws instead of giving null.
		/// </summary>
		public static HorizontalAlignment ToParagraphHorizontalAlignment(string value, bool isRightToLeft = false)
		{
			switch (value)
			{
				case "ql": return isRightToLeft ? HorizontalAlignment.Right : HorizontalAlignment.Left;
				case "qc": return HorizontalAlignment.Center;
				case "qr": return isRightToLeft ? HorizontalAlignment.Left : HorizontalAlignment.Right;
				case "qj": return HorizontalAlignment.Justify;
				default: throw new NotImplementedException();
			}
		}

		/// <summary>
		/// Paragraph borders use the plain brdr prefix with a side letter. Only the four sides are
		/// mapped, and inside or diagonal borders throw.
		/// </summary>
		public static string FromParagraphSingleBorderType(SingleBorderType type)
		{
			switch (type)
			{
				case SingleBorderType.Top: return "brdrt";
				case SingleBorderType.Bottom: return "brdrb";
				case SingleBorderType.Left: return "brdrl";
				case SingleBorderType.Right: return "brdrr";
				default: throw new NotImplementedException();
			}
		}

		/// <summary>
		/// Inverse of FromParagraphSingleBorderType. These side words share the brdr prefix with
		/// the style words handled by ToBorderStyle, so a caller must already know which of the two
		/// lists a word belongs to.
		/// </summary>
		public static SingleBorderType ToParagraphSingleBorderType(string value)
		{
			switch (value)
			{
				case "brdrt": return SingleBorderType.Top;
				case "brdrb": return SingleBorderType.Bottom;
				case "brdrl": return SingleBorderType.Left;
				case "brdrr": return SingleBorderType.Right;
				default: throw new NotImplementedException();
			}
		}

		/// <summary>
		/// AtLeast and Exactly both encode as 0, and Multiple encodes as 1. The integer alone does
		/// not tell the two 0 rules apart, so that difference must be carried some other way.
		/// </summary>
		public static int FromLineSpacingRule(LineSpacingRule rule)
		{
			switch (rule)
			{
				case LineSpacingRule.AtLeast:
				case LineSpacingRule.Exactly: return 0;
				case LineSpacingRule.Multiple: return 1;
				default: throw new NotImplementedException();
			}
		}

		/// <summary>
		/// Inverse of FromLineSpacingRule. 0 always reads as AtLeast, so a rule written from
		/// Exactly returns as AtLeast unless the caller corrects it from other data. Values other
		/// than 0 and 1 throw.
		/// </summary>
		public static LineSpacingRule ToLineSpacingRule(int value)
		{
			switch (value)
			{
				case 0: return LineSpacingRule.AtLeast;
				case 1: return LineSpacingRule.Multiple;
				default: throw new NotImplementedException();
			}
		}

		/// <summary>
		/// Only the Right, Center and Decimal tab alignments have words here. Any other
		/// TabStopAlignment member throws, so callers must emit nothing for alignments that have no
		/// word.
		/// </summary>
		public static string FromTabStopAlignment(TabStopAlignment alignment)
		{
			switch (alignment)
			{
				case TabStopAlignment.Right: return "tqr";
				case TabStopAlignment.Center: return "tqc";
				case TabStopAlignment.Decimal: return "tqdec";
				default: throw new NotImplementedException();
			}
		}

		/// <summary>
		/// Inverse of FromTabStopAlignment for tqr, tqc and tqdec.
		/// </summary>
		public static TabStopAlignment ToTabStopAlignment(string value)
		{
			switch (value)
			{
				case "tqr": return TabStopAlignment.Right;
				case "tqc": return TabStopAlignment.Center;
				case "tqdec": return TabStopAlignment.Decimal;
				default: throw new NotImplementedException();
			}
		}

		/// <summary>
		/// Maps three leader kinds to their tl* words. Any leader not listed, such as a none or
		/// default member if the enum has one, throws.
		/// </summary>
		public static string FromTabStopLeader(TabStopLeader leader)
		{
			switch (leader)
			{
				case TabStopLeader.Dot: return "tldot";
				case TabStopLeader.Hyphen: return "tlhyph";
				case TabStopLeader.Underscore: return "tlul";
				default: throw new NotImplementedException();
			}
		}

		/// <summary>
		/// Inverse of FromTabStopLeader. Only the three tl* words are accepted.
		/// </summary>
		public static TabStopLeader ToTabStopLeader(string value)
		{
			switch (value)
			{
				case "tldot": return TabStopLeader.Dot;
				case "tlhyph": return TabStopLeader.Hyphen;
				case "tlul": return TabStopLeader.Underscore;
				default: throw new NotImplementedException();
			}
		}

		/// <summary>
		/// Gives the integer number-format code for list levels. The codes are not contiguous:
		/// Decimal through LowerLetter are 0 to 4, JapaneseCounting is 10, Bullet is 23 and None is
		/// 255. Every other NumberStyle throws.
		/// </summary>
		public static int FromNumberStyle(NumberStyle style)
		{
			switch (style)
			{
				case NumberStyle.Decimal: return 0;
				case NumberStyle.UpperRoman: return 1;
				case NumberStyle.LowerRoman: return 2;
				case NumberStyle.UpperLetter: return 3;
				case NumberStyle.LowerLetter: return 4;
				case NumberStyle.JapaneseCounting: return 10;
				case NumberStyle.Bullet: return 23;
				case NumberStyle.None: return 255;
				default: throw new NotImplementedException();
			}
		}

		/// <summary>
		/// Inverse of FromNumberStyle, with one difference: both 22 and 23 read as Bullet, while
		/// Bullet is always written back as 23. Any code not listed throws.
		/// </summary>
		public static NumberStyle ToNumberStyle(int value)
		{
			switch (value)
			{
				// 23 and 22 share one label, so a list saved with code 22 comes back out as 23.
				case 23: case 22: return NumberStyle.Bullet;
				case 0: return NumberStyle.Decimal;
				case 1: return NumberStyle.UpperRoman;
				case 2: return NumberStyle.LowerRoman;
				case 3: return NumberStyle.UpperLetter;
				case 4: return NumberStyle.LowerLetter;
				case 10: return NumberStyle.JapaneseCounting;
				case 255: return NumberStyle.None;
				default: throw new NotImplementedException();
			}
		}

		/// <summary>
		/// List-level justification as an integer: Left 0, Center 1, Right 2. Justify and any other
		/// member throw.
		/// </summary>
		public static int FromListLevelHorizontalAlignment(HorizontalAlignment alignment)
		{
			switch (alignment)
			{
				case HorizontalAlignment.Left: return 0;
				case HorizontalAlignment.Center: return 1;
				case HorizontalAlignment.Right: return 2;
				default: throw new NotImplementedException();
			}
		}

		/// <summary>
		/// Inverse of FromListLevelHorizontalAlignment for 0 to 2.
		/// </summary>
		public static HorizontalAlignment ToListLevelHorizontalAlignment(int value)
		{
			switch (value)
			{
				case 0: return HorizontalAlignment.Left;
				case 1: return HorizontalAlignment.Center;
				case 2: return HorizontalAlignment.Right;
				default: throw new NotImplementedException();
			}
		}

		/// <summary>
		/// Encodes what follows a list number: Tab 0, Space 1, Nothing 2.
		/// </summary>
		public static int FromListTrailingCharacter(ListTrailingCharacter value)
		{
			switch (value)
			{
				case ListTrailingCharacter.Tab: return 0;
				case ListTrailingCharacter.Space: return 1;
				case ListTrailingCharacter.Nothing: return 2;
				default: throw new NotImplementedException();
			}
		}

		/// <summary>
		/// Inverse of FromListTrailingCharacter. Values outside 0 to 2 throw.
		/// </summary>
		public static ListTrailingCharacter ToListTrailingCharacter(int value)
		{
			switch (value)
			{
				case 0: return ListTrailingCharacter.Tab;
				case 1: return ListTrailingCharacter.Space;
				case 2: return ListTrailingCharacter.Nothing;
				default: throw new NotImplementedException();
			}
		}

		/// <summary>
		/// A string overload of ToNumberStyle that reads the pn* paragraph-numbering words. These
		/// use the "pn" prefix, not the "pgn" prefix used for page numbers, so "pgndec" passed here
		/// throws. There is no matching From method.
		/// </summary>
		public static NumberStyle ToNumberStyle(string value)
		{
			switch (value)
			{
				case "pndec": return NumberStyle.Decimal;
				case "pnucrm": return NumberStyle.UpperRoman;
				case "pnlcrm": return NumberStyle.LowerRoman;
				case "pnucltr": return NumberStyle.UpperLetter;
				case "pnlcltr": return NumberStyle.LowerLetter;
				default: throw new NotImplementedException();
			}
		}

		/// <summary>
		/// Reads the pn* justification words used in paragraph numbering. This method works in one
		/// direction only; nothing here writes them.
		/// </summary>
		public static HorizontalAlignment ToParagraphNumberingHorizontalAlignment(string value)
		{
			switch (value)
			{
				case "pnql": return HorizontalAlignment.Left;
				case "pnqc": return HorizontalAlignment.Center;
				case "pnqr": return HorizontalAlignment.Right;
				default: throw new NotImplementedException();
			}
		}

		/// <summary>
		/// Reads the pn*-prefixed underline words. This set is narrower than ToUnderlineType: there
		/// is no double-wave word and no "a"-prefixed variant, so those inputs throw.
		/// </summary>
		public static UnderlineType ToParagraphNumberingUnderlineType(string value)
		{
			switch (value)
			{
				case "pnulnone": return UnderlineType.None;
				case "pnul": return UnderlineType.Single;
				case "pnuldb": return UnderlineType.Double;
				case "pnuld": return UnderlineType.Dotted;
				case "pnuldash": return UnderlineType.Dashed;
				case "pnuldashd": return UnderlineType.DotDash;
				case "pnuldashdd": return UnderlineType.DotDotDash;
				case "pnulwave": return UnderlineType.Wave;
				case "pnulw": return UnderlineType.UnderlineNonSpaceCharactersOnly;
				default: throw new NotImplementedException();
			}
		}

		/// <summary>
		/// Width-unit codes start at 1: Auto 1, Percentage 2, Point 3. Any other unit throws.
		/// </summary>
		public static int FromTableWidthUnit(TableWidthUnit unit)
		{
			switch (unit)
			{
				case TableWidthUnit.Auto: return 1;
				case TableWidthUnit.Percentage: return 2;
				case TableWidthUnit.Point: return 3;
				default: throw new NotImplementedException();
			}
		}

		/// <summary>
		/// Inverse of FromTableWidthUnit. Values outside 1 to 3, including 0, throw.
		/// </summary>
		public static TableWidthUnit ToTableWidthUnit(int value)
		{
			switch (value)
			{
				case 1: return TableWidthUnit.Auto;
				case 2: return TableWidthUnit.Percentage;
				case 3: return TableWidthUnit.Point;
				default: throw new NotImplementedException();
			}
		}

		/// <summary>
		/// Row alignment words use the "trq" prefix. Justify and any other alignment throw.
		/// </summary>
		public static string FromTableHorizontalAlignment(HorizontalAlignment alignment)
		{
			switch (alignment)
			{
				case HorizontalAlignment.Left: return "trql";
				case HorizontalAlignment.Center: return "trqc";
				case HorizontalAlignment.Right: return "trqr";
				default: throw new NotImplementedException();
			}
		}

		/// <summary>
		/// Inverse of FromTableHorizontalAlignment for trql, trqc and trqr.
		/// </summary>
		public static HorizontalAlignment ToTableHorizontalAlignment(string value)
		{
			switch (value)
			{
				case "trql": return HorizontalAlignment.Left;
				case "trqc": return HorizontalAlignment.Center;
				case "trqr": return HorizontalAlignment.Right;
				default: throw new NotImplementedException();
			}
		}

		/// <summary>
		/// Table-row borders accept the four sides plus the two inside borders. Diagonal types
		/// throw here, but the cell and table-style variants accept them.
		/// </summary>
		public static string FromTableSingleBorderType(SingleBorderType type)
		{
			switch (type)
			{
				case SingleBorderType.Top: return "trbrdrt";
				case SingleBorderType.Bottom: return "trbrdrb";
				case SingleBorderType.Left: return "trbrdrl";
				case SingleBorderType.Right: return "trbrdrr";
				case SingleBorderType.InsideHorizontal: return "trbrdrh";
				case SingleBorderType.InsideVertical: return "trbrdrv";
				default: throw new NotImplementedException();
			}
		}

		/// <summary>
		/// Inverse of FromTableSingleBorderType for the six trbrdr* words.
		/// </summary>
		public static SingleBorderType ToTableSingleBorderType(string value)
		{
			switch (value)
			{
				case "trbrdrt": return SingleBorderType.Top;
				case "trbrdrb": return SingleBorderType.Bottom;
				case "trbrdrl": return SingleBorderType.Left;
				case "trbrdrr": return SingleBorderType.Right;
				case "trbrdrh": return SingleBorderType.InsideHorizontal;
				case "trbrdrv": return SingleBorderType.InsideVertical;
				default: throw new NotImplementedException();
			}
		}

		/// <summary>
		/// Horizontal anchor words for positioned tables. Only Margin, Page and Column are covered;
		/// the other anchors that shapes accept in FromShapeHorizontalPositionAnchor throw here.
		/// </summary>
		public static string FromHorizontalPositionAnchor(HorizontalPositionAnchor anchor)
		{
			switch (anchor)
			{
				case HorizontalPositionAnchor.Margin: return "tphmrg";
				case HorizontalPositionAnchor.Page: return "tphpg";
				case HorizontalPositionAnchor.Column: return "tphcol";
				default: throw new NotImplementedException();
			}
		}

		/// <summary>
		/// Inverse of FromHorizontalPositionAnchor for the three tph* words.
		/// </summary>
		public static HorizontalPositionAnchor ToHorizontalPositionAnchor(string value)
		{
			switch (value)
			{
				case "tphmrg": return HorizontalPositionAnchor.Margin;
				case "tphpg": return HorizontalPositionAnchor.Page;
				case "tphcol": return HorizontalPositionAnchor.Column;
				default: throw new NotImplementedException();
			}
		}

		/// <summary>
		/// Horizontal position words for positioned tables. Absolute has no word here and throws,
		/// because absolute positions are expressed as a numeric offset instead. The shape variant
		/// does encode Absolute, as 0.
		/// </summary>
		public static string FromHorizontalPositionType(HorizontalPositionType type)
		{
			switch (type)
			{
				case HorizontalPositionType.Left: return "tposxl";
				case HorizontalPositionType.Center: return "tposxc";
				case HorizontalPositionType.Right: return "tposxr";
				case HorizontalPositionType.Inside: return "tposxi";
				case HorizontalPositionType.Outside: return "tposxo";
				default: throw new NotImplementedException();
			}
		}

		/// <summary>
		/// Inverse of FromHorizontalPositionType for the five tposx* words.
		/// </summary>
		public static HorizontalPositionType ToHorizontalPositionType(string value)
		{
			switch (value)
			{
				case "tposxl": return HorizontalPositionType.Left;
				case "tposxc": return HorizontalPositionType.Center;
				case "tposxr": return HorizontalPositionType.Right;
				case "tposxi": return HorizontalPositionType.Inside;
				case "tposxo": return HorizontalPositionType.Outside;
				default: throw new NotImplementedException();
			}
		}

		/// <summary>
		/// Vertical anchor words for positioned tables: Margin, Page and Paragraph only. Line and
		/// the margin-specific anchors throw.
		/// </summary>
		public static string FromVerticalPositionAnchor(VerticalPositionAnchor anchor)
		{
			switch (anchor)
			{
				case VerticalPositionAnchor.Margin: return "tpvmrg";
				case VerticalPositionAnchor.Page: return "tpvpg";
				case VerticalPositionAnchor.Paragraph: return "tpvpara";
				default: throw new NotImplementedException();
			}
		}

		/// <summary>
		/// Inverse of FromVerticalPositionAnchor for the three tpv* words.
		/// </summary>
		public static VerticalPositionAnchor ToVerticalPositionAnchor(string value)
		{
			switch (value)
			{
				case "tpvmrg": return VerticalPositionAnchor.Margin;
				case "tpvpg": return VerticalPositionAnchor.Page;
				case "tpvpara": return VerticalPositionAnchor.Paragraph;
				default: throw new NotImplementedException();
			}
		}

		/// <summary>
		/// Vertical position words for positioned tables. Inside and Outside use the longer "in"
		/// and "out" suffixes, unlike the single letters used for the horizontal words. Absolute
		/// throws.
		/// </summary>
		public static string FromVerticalPositionType(VerticalPositionType type)
		{
			switch (type)
			{
				case VerticalPositionType.Top: return "tposyt";
				case VerticalPositionType.Center: return "tposyc";
				case VerticalPositionType.Bottom: return "tposyb";
				case VerticalPositionType.Inside: return "tposyin";
				case VerticalPositionType.Outside: return "tposyout";
				default: throw new NotImplementedException();
			}
		}

		/// <summary>
		/// Inverse of FromVerticalPositionType. "tposyi" does not match; only "tposyin" does.
		/// </summary>
		public static VerticalPositionType ToVerticalPositionType(string value)
		{
			switch (value)
			{
				case "tposyt": return VerticalPositionType.Top;
				case "tposyc": return VerticalPositionType.Center;
				case "tposyb": return VerticalPositionType.Bottom;
				case "tposyin": return VerticalPositionType.Inside;
				case "tposyout": return VerticalPositionType.Outside;
				default: throw new NotImplementedException();
			}
		}

		/// <summary>
		/// Cell vertical-alignment words, with the "clvertal" prefix and t, c or b.
		/// </summary>
		public static string FromTableCellVerticalAlignment(VerticalAlignment alignment)
		{
			switch (alignment)
			{
				case VerticalAlignment.Top: return "clvertalt";
				case VerticalAlignment.Center: return "clvertalc";
				case VerticalAlignment.Bottom: return "clvertalb";
				default: throw new NotImplementedException();
			}
		}

		/// <summary>
		/// The table-style counterpart of ToTableCellVerticalAlignment. It reads the "tsvertal"
		/// prefix instead, so the two methods are not interchangeable on the same input.
		/// </summary>
		public static VerticalAlignment ToTableStyleCellVerticalAlignment(string value)
		{
			switch (value)
			{
				case "tsvertalt": return VerticalAlignment.Top;
				case "tsvertalc": return VerticalAlignment.Center;
				case "tsvertalb": return VerticalAlignment.Bottom;
				default: throw new NotImplementedException();
			}
		}

		/// <summary>
		/// Inverse of FromTableCellVerticalAlignment.
		/// </summary>
		public static VerticalAlignment ToTableCellVerticalAlignment(string value)
		{
			switch (value)
			{
				case "clvertalt": return VerticalAlignment.Top;
				case "clvertalc": return VerticalAlignment.Center;
				case "clvertalb": return VerticalAlignment.Bottom;
				default: throw new NotImplementedException();
			}
		}

		/// <summary>
		/// Writes the "tsvertal" words read by ToTableStyleCellVerticalAlignment.
		/// </summary>
		public static string FromTableStyleCellVerticalAlignment(VerticalAlignment alignment)
		{
			switch (alignment)
			{
				case VerticalAlignment.Top: return "tsvertalt";
				case VerticalAlignment.Center: return "tsvertalc";
				case VerticalAlignment.Bottom: return "tsvertalb";
				default: throw new NotImplementedException();
			}
		}

		/// <summary>
		/// Cell borders accept the four sides and the two diagonals, which use cldg* words instead
		/// of the clbrdr prefix. Inside borders throw here.
		/// </summary>
		public static string FromTableCellSingleBorderType(SingleBorderType type)
		{
			switch (type)
			{
				case SingleBorderType.Top: return "clbrdrt";
				case SingleBorderType.Bottom: return "clbrdrb";
				case SingleBorderType.Left: return "clbrdrl";
				case SingleBorderType.Right: return "clbrdrr";
				case SingleBorderType.DiagonalDown: return "cldglu";
				case SingleBorderType.DiagonalUp: return "cldgll";
				default: throw new NotImplementedException();
			}
		}

		/// <summary>
		/// Inverse of FromTableCellSingleBorderType, using the same diagonal pairing, so each type
		/// survives a round trip unchanged.
		/// </summary>
		public static SingleBorderType ToTableCellSingleBorderType(string value)
		{
			switch (value)
			{
				case "clbrdrt": return SingleBorderType.Top;
				case "clbrdrb": return SingleBorderType.Bottom;
				case "clbrdrl": return SingleBorderType.Left;
				case "clbrdrr": return SingleBorderType.Right;
				case "cldglu": return SingleBorderType.DiagonalDown;
				case "cldgll": return SingleBorderType.DiagonalUp;
				default: throw new NotImplementedException();
			}
		}

		/// <summary>
		/// Table-style borders are the widest set, with all eight SingleBorderType members listed
		/// here, each under the "tsbrdr" prefix.
		/// </summary>
		public static string FromTableStyleCellSingleBorderType(SingleBorderType type)
		{
			switch (type)
			{
				case SingleBorderType.Top: return "tsbrdrt";
				case SingleBorderType.Bottom: return "tsbrdrb";
				case SingleBorderType.Left: return "tsbrdrl";
				case SingleBorderType.Right: return "tsbrdrr";
				case SingleBorderType.InsideHorizontal: return "tsbrdrh";
				case SingleBorderType.InsideVertical: return "tsbrdrv";
				case SingleBorderType.DiagonalDown: return "tsbrdrdgl";
				case SingleBorderType.DiagonalUp: return "tsbrdrdgr";
				default: throw new NotImplementedException();
			}
		}

		/// <summary>
		/// Inverse of FromTableStyleCellSingleBorderType for the eight tsbrdr* words.
		/// </summary>
		public static SingleBorderType ToTableStyleCellSingleBorderType(string value)
		{
			switch (value)
			{
				case "tsbrdrt": return SingleBorderType.Top;
				case "tsbrdrb": return SingleBorderType.Bottom;
				case "tsbrdrl": return SingleBorderType.Left;
				case "tsbrdrr": return SingleBorderType.Right;
				case "tsbrdrh": return SingleBorderType.InsideHorizontal;
				case "tsbrdrv": return SingleBorderType.InsideVertical;
				case "tsbrdrdgl": return SingleBorderType.DiagonalDown;
				case "tsbrdrdgr": return SingleBorderType.DiagonalUp;
				default: throw new NotImplementedException();
			}
		}

		/// <summary>
		/// Cell text-flow words. The two East Asian variants add a trailing "v" to "cltxtbrl" and
		/// "cltxlrtb".
		/// </summary>
		public static string FromTableCellTextDirection(TableCellTextDirection direction)
		{
			switch (direction)
			{
				case TableCellTextDirection.LeftToRight: return "cltxlrtb";
				case TableCellTextDirection.BottomToTop: return "cltxbtlr";
				case TableCellTextDirection.TopToBottom: return "cltxtbrl";
				case TableCellTextDirection.TopToBottomEastAsian: return "cltxtbrlv";
				case TableCellTextDirection.TopToBottomEastAsianLeft: return "cltxlrtbv";
				default: throw new NotImplementedException();
			}
		}

		/// <summary>
		/// Inverse of FromTableCellTextDirection. Any other cltx* word throws.
		/// </summary>
		public static TableCellTextDirection ToTableCellTextDirection(string value)
		{
			switch (value)
			{
				case "cltxlrtb": return TableCellTextDirection.LeftToRight;
				case "cltxbtlr": return TableCellTextDirection.BottomToTop;
				case "cltxtbrl": return TableCellTextDirection.TopToBottom;
				case "cltxtbrlv": return TableCellTextDirection.TopToBottomEastAsian;
				case "cltxlrtbv": return TableCellTextDirection.TopToBottomEastAsianLeft;
				default: throw new NotImplementedException();
			}
		}

		/// <summary>
		/// Writes the vertical-merge words. FirstCellInMergeRange starts a merged run, and
		/// MergedWithPrecedingCell continues it. An unmerged cell has no member to pass here, so
		/// callers must leave the word out.
		/// </summary>
		public static string FromRtfTableVerticalMergeType(RtfTableVerticalMergeType mergeType)
		{
			switch (mergeType)
			{
				case RtfTableVerticalMergeType.FirstCellInMergeRange: return "clvmgf";
				case RtfTableVerticalMergeType.MergedWithPrecedingCell: return "clvmrg";
				default: throw new NotImplementedException();
			}
		}

		/// <summary>
		/// Inverse of FromRtfTableVerticalMergeType. Only the two words are accepted.
		/// </summary>
		public static RtfTableVerticalMergeType ToRtfTableVerticalMergeType(string value)
		{
			switch (value)
			{
				case "clvmgf": return RtfTableVerticalMergeType.FirstCellInMergeRange;
				case "clvmrg": return RtfTableVerticalMergeType.MergedWithPrecedingCell;
				default: throw new NotImplementedException();
			}
		}

		/// <summary>
		/// Maps each of the twelve conditional-formatting regions of a table style to its "tsc"
		/// word. The corner cells use compass suffixes: nw is TopLeft, ne is TopRight, sw is
		/// BottomLeft and se is BottomRight.
		/// </summary>
		public static string FromTableStyleFormatType(TableStyleFormatType formatType)
		{
			switch (formatType)
			{
				case TableStyleFormatType.OddBandedRows: return "tscbandhorzodd";
				case TableStyleFormatType.EvenBandedRows: return "tscbandhorzeven";
				case TableStyleFormatType.OddBandedColumns: return "tscbandvertodd";
				case TableStyleFormatType.EvenBandedColumns: return "tscbandverteven";
				case TableStyleFormatType.FirstColumn: return "tscfirstcol";
				case TableStyleFormatType.LastColumn: return "tsclastcol";
				case TableStyleFormatType.FirstRow: return "tscfirstrow";
				case TableStyleFormatType.LastRow: return "tsclastrow";
				case TableStyleFormatType.TopLeftCell: return "tscnwcell";
				case TableStyleFormatType.TopRightCell: return "tscnecell";
				case TableStyleFormatType.BottomLeftCell: return "tscswcell";
				case TableStyleFormatType.BottomRightCell: return "tscsecell";
				default: throw new NotImplementedException();
			}
		}

		/// <summary>
		/// Inverse of FromTableStyleFormatType for the twelve tsc* words.
		/// </summary>
		public static TableStyleFormatType ToTableStyleFormatType(string value)
		{
			switch (value)
			{
				case "tscbandhorzodd": return TableStyleFormatType.OddBandedRows;
				case "tscbandhorzeven": return TableStyleFormatType.EvenBandedRows;
				case "tscbandvertodd": return TableStyleFormatType.OddBandedColumns;
				case "tscbandverteven": return TableStyleFormatType.EvenBandedColumns;
				case "tscfirstcol": return TableStyleFormatType.FirstColumn;
				case "tsclastcol": return TableStyleFormatType.LastColumn;
				case "tscfirstrow": return TableStyleFormatType.FirstRow;
				case "tsclastrow": return TableStyleFormatType.LastRow;
				case "tscnwcell": return TableStyleFormatType.TopLeftCell;
				case "tscnecell": return TableStyleFormatType.TopRightCell;
				case "tscswcell": return TableStyleFormatType.BottomLeftCell;
				case "tscsecell": return TableStyleFormatType.BottomRightCell;
				default: throw new NotImplementedException();
			}
		}

		/// <summary>
		/// Integer code for the side that text wraps on around a shape: Both 0, Left 1, Right 2,
		/// Largest 3.
		/// </summary>
		public static int FromWrapTextType(WrapTextType type)
		{
			switch (type)
			{
				case WrapTextType.Both: return 0;
				case WrapTextType.Left: return 1;
				case WrapTextType.Right: return 2;
				case WrapTextType.Largest: return 3;
				default: throw new NotImplementedException();
			}
		}

		/// <summary>
		/// Inverse of FromWrapTextType. Values outside 0 to 3 throw.
		/// </summary>
		public static WrapTextType ToWrapTextType(int value)
		{
			switch (value)
			{
				case 0: return WrapTextType.Both;
				case 1: return WrapTextType.Left;
				case 2: return WrapTextType.Right;
				case 3: return WrapTextType.Largest;
				default: throw new NotImplementedException();
			}
		}

		/// <summary>
		/// Integer wrap-style code for shapes. The four listed styles get 1, 2, 4 and 5.
		/// </summary>
		public static int FromTextWrappingStyle(TextWrappingStyle style)
		{
			switch (style)
			{
				case TextWrappingStyle.TopAndBottom: return 1;
				case TextWrappingStyle.Square: return 2;
				case TextWrappingStyle.Tight: return 4;
				case TextWrappingStyle.Through: return 5;
				// Every other style, whatever member it is, writes 3 instead of throwing.
				// ToTextWrappingStyle has no case for 3, so reading that value back throws
				// NotImplementedException.
				default: return 3;
			}
		}

		/// <summary>
		/// Accepts only 1, 2, 4 and 5. The code 3 written by the default branch of
		/// FromTextWrappingStyle, and any other value, throws.
		/// </summary>
		public static TextWrappingStyle ToTextWrappingStyle(int value)
		{
			switch (value)
			{
				case 1: return TextWrappingStyle.TopAndBottom;
				case 2: return TextWrappingStyle.Square;
				case 4: return TextWrappingStyle.Tight;
				case 5: return TextWrappingStyle.Through;
				default: throw new NotImplementedException();
			}
		}

		/// <summary>
		/// Integer anchor code for shapes, from 0 to 7. This set is larger than the table-position
		/// word mapping.
		/// </summary>
		public static int FromShapeHorizontalPositionAnchor(HorizontalPositionAnchor anchor)
		{
			switch (anchor)
			{
				case HorizontalPositionAnchor.Margin: return 0;
				case HorizontalPositionAnchor.Page: return 1;
				case HorizontalPositionAnchor.Column: return 2;
				case HorizontalPositionAnchor.Character: return 3;
				// LeftMargin and TopLeftCorner share code 4, so a TopLeftCorner anchor reads back
				// as LeftMargin.
				case HorizontalPositionAnchor.LeftMargin:
				case HorizontalPositionAnchor.TopLeftCorner: return 4;
				case HorizontalPositionAnchor.RightMargin: return 5;
				case HorizontalPositionAnchor.InsideMargin: return 6;
				case HorizontalPositionAnchor.OutsideMargin: return 7;
				default: throw new NotImplementedException();
			}
		}

		/// <summary>
		/// Inverse of FromShapeHorizontalPositionAnchor for 0 to 7. 4 always gives LeftMargin, and
		/// TopLeftCorner cannot be produced here.
		/// </summary>
		public static HorizontalPositionAnchor ToShapeHorizontalPositionAnchor(int value)
		{
			switch (value)
			{
				case 0: return HorizontalPositionAnchor.Margin;
				case 1: return HorizontalPositionAnchor.Page;
				case 2: return HorizontalPositionAnchor.Column;
				case 3: return HorizontalPositionAnchor.Character;
				case 4: return HorizontalPositionAnchor.LeftMargin;
				case 5: return HorizontalPositionAnchor.RightMargin;
				case 6: return HorizontalPositionAnchor.InsideMargin;
				case 7: return HorizontalPositionAnchor.OutsideMargin;
				default: throw new NotImplementedException();
			}
		}

		/// <summary>
		/// Shape horizontal position code: Absolute is 0, and Left through Outside are 1 to 5.
		/// </summary>
		public static int FromShapeHorizontalPositionType(HorizontalPositionType type)
		{
			switch (type)
			{
				case HorizontalPositionType.Absolute: return 0;
				case HorizontalPositionType.Left: return 1;
				case HorizontalPositionType.Center: return 2;
				case HorizontalPositionType.Right: return 3;
				case HorizontalPositionType.Inside: return 4;
				case HorizontalPositionType.Outside: return 5;
				default: throw new NotImplementedException();
			}
		}

		/// <summary>
		/// Inverse of FromShapeHorizontalPositionType. Values outside 0 to 5 throw.
		/// </summary>
		public static HorizontalPositionType ToShapeHorizontalPositionType(int value)
		{
			switch (value)
			{
				case 0: return HorizontalPositionType.Absolute;
				case 1: return HorizontalPositionType.Left;
				case 2: return HorizontalPositionType.Center;
				case 3: return HorizontalPositionType.Right;
				case 4: return HorizontalPositionType.Inside;
				case 5: return HorizontalPositionType.Outside;
				default: throw new NotImplementedException();
			}
		}

		/// <summary>
		/// Vertical counterpart of FromShapeHorizontalPositionAnchor, with codes 0 to 7.
		/// </summary>
		public static int FromShapeVerticalPositionAnchor(VerticalPositionAnchor anchor)
		{
			switch (anchor)
			{
				case VerticalPositionAnchor.Margin: return 0;
				case VerticalPositionAnchor.Page: return 1;
				case VerticalPositionAnchor.Paragraph: return 2;
				case VerticalPositionAnchor.Line: return 3;
				// TopMargin and TopLeftCorner share code 4, so TopLeftCorner reads back as
				// TopMargin.
				case VerticalPositionAnchor.TopMargin: case VerticalPositionAnchor.TopLeftCorner: return 4;
				case VerticalPositionAnchor.BottomMargin: return 5;
				case VerticalPositionAnchor.InsideMargin: return 6;
				case VerticalPositionAnchor.OutsideMargin: return 7;
				default: throw new NotImplementedException();
			}
		}

		/// <summary>
		/// Inverse of FromShapeVerticalPositionAnchor. 4 always gives TopMargin.
		/// </summary>
		public static VerticalPositionAnchor ToShapeVerticalPositionAnchor(int value)
		{
			switch (value)
			{
				case 0: return VerticalPositionAnchor.Margin;
				case 1: return VerticalPositionAnchor.Page;
				case 2: return VerticalPositionAnchor.Paragraph;
				case 3: return VerticalPositionAnchor.Line;
				case 4: return VerticalPositionAnchor.TopMargin;
				case 5: return VerticalPositionAnchor.BottomMargin;
				case 6: return VerticalPositionAnchor.InsideMargin;
				case 7: return VerticalPositionAnchor.OutsideMargin;
				default: throw new NotImplementedException();
			}
		}

		/// <summary>
		/// Shape vertical position code: Absolute is 0, and Top through Outside are 1 to 5.
		/// </summary>
		public static int FromShapeVerticalPositionType(VerticalPositionType type)
		{
			switch (type)
			{
				case VerticalPositionType.Absolute: return 0;
				case VerticalPositionType.Top: return 1;
				case VerticalPositionType.Center: return 2;
				case VerticalPositionType.Bottom: return 3;
				case VerticalPositionType.Inside: return 4;
				case VerticalPositionType.Outside: return 5;
				default: throw new NotImplementedException();
			}
		}

		/// <summary>
		/// Inverse of FromShapeVerticalPositionType. Values outside 0 to 5 throw.
		/// </summary>
		public static VerticalPositionType ToShapeVerticalPositionType(int value)
		{
			switch (value)
			{
				case 0: return VerticalPositionType.Absolute;
				case 1: return VerticalPositionType.Top;
				case 2: return VerticalPositionType.Center;
				case 3: return VerticalPositionType.Bottom;
				case 4: return VerticalPositionType.Inside;
				case 5: return VerticalPositionType.Outside;
				default: throw new NotImplementedException();
			}
		}

		/// <summary>
		/// Collapses every margin-type anchor, plus TopLeftCorner, to the single "shpbxmargin"
		/// word, so the finer anchor has to be carried by the numeric code as well.
		/// </summary>
		public static string FromShapeTokenHorizontalPositionAnchor(HorizontalPositionAnchor anchor)
		{
			switch (anchor)
			{
				case HorizontalPositionAnchor.Margin:
				case HorizontalPositionAnchor.LeftMargin:
				case HorizontalPositionAnchor.RightMargin:
				case HorizontalPositionAnchor.InsideMargin:
				case HorizontalPositionAnchor.OutsideMargin:
				case HorizontalPositionAnchor.TopLeftCorner: return "shpbxmargin";
				case HorizontalPositionAnchor.Page: return "shpbxpage";
				case HorizontalPositionAnchor.Column: return "shpbxcolumn";
				// Any anchor without a case, such as Character, falls back to "shpbxcolumn"
				// instead of throwing.
				default: return "shpbxcolumn";
			}
		}

		/// <summary>
		/// Vertical counterpart of FromShapeTokenHorizontalPositionAnchor. All margin-type anchors
		/// and TopLeftCorner collapse to "shpbymargin".
		/// </summary>
		public static string FromShapeTokenVerticalPositionAnchor(VerticalPositionAnchor anchor)
		{
			switch (anchor)
			{
				case VerticalPositionAnchor.Margin:
				case VerticalPositionAnchor.TopMargin:
				case VerticalPositionAnchor.BottomMargin:
				case VerticalPositionAnchor.InsideMargin:
				case VerticalPositionAnchor.OutsideMargin:
				case VerticalPositionAnchor.TopLeftCorner: return "shpbymargin";
				case VerticalPositionAnchor.Page: return "shpbypage";
				case VerticalPositionAnchor.Paragraph: return "shpbypara";
				// Anchors without a case, such as Line, fall back to "shpbypara". There is no
				// reverse method for either token mapping.
				default: return "shpbypara";
			}
		}

		/// <summary>
		/// Unpacks a color stored as an integer with the first component in the lowest byte.
		/// </summary>
		public static Color ToShapeColor(int value)
		{
			// Under the default unchecked arithmetic, each byte cast keeps the low 8 bits. For
			// 0x00FF8040, the constructor receives 0x40, 0x80 and 0xFF in that order, and bits 24
			// to 31 are dropped.
			return new Color((byte)value, (byte)(value >> 8), (byte)(value >> 16));
		}

		/// <summary>
		/// Inverse of ToShapeColor: R goes in bits 0 to 7, G in 8 to 15 and B in 16 to 23. For
		/// example, R 0x40, G 0x80 and B 0xFF give 0xFF8040, which is 16744512. The result is never
		/// negative, because the top byte stays zero.
		/// </summary>
		public static int FromShapeColor(Color color)
		{
			// Each byte property is promoted to int before shifting, so the shifts cannot lose
			// bits.
			return (color.B << 16) + (color.G << 8) + color.R;
		}

		/// <summary>
		/// Converts a shape line-style code to a border style. The shown cases cover codes 0 to 4,
		/// and anything else throws.
		/// </summary>
		public static BorderStyle ToShapeLineStyle(int value)
		{
			switch (value)
			{
				case 0: return BorderStyle.Single;
				// Codes 1, 2 and 3 all become Double, so the difference between those three
				// double-line variants is lost on reading.
				case 1:
				case 2:
				case 3: return BorderStyle.Double;
				case 4: return BorderStyle.Triple;
				default: throw new NotImplementedException();
			}
		}

		/// <summary>
		/// Inverse of ToShapeLineStyle for three styles only. Double is always written as 1, and
		/// any other BorderStyle, including the dashed ones handled by FromShapeLineDashing,
		/// throws.
		/// </summary>
		public static int FromShapeLineStyle(BorderStyle type)
		{
			switch (type)
			{
				case BorderStyle.Single: return 0;
				case BorderStyle.Double: return 1;
				case BorderStyle.Triple: return 4;
				default: throw new NotImplementedException();
			}
		}

		/// <summary>
		/// Converts a line-dash code from 0 to 4 to the matching BorderStyle. The Single value
		/// returned for 0 overlaps with ToShapeLineStyle, so callers combine the two results
		/// themselves.
		/// </summary>
		public static BorderStyle ToShapeLineDashing(int value)
		{
			switch (value)
			{
				case 0: return BorderStyle.Single;
				case 1: return BorderStyle.Dashed;
				case 2: return BorderStyle.Dotted;
				case 3: return BorderStyle.DotDash;
				case 4: return BorderStyle.DotDotDash;
				default: throw new NotImplementedException();
			}
		}

		/// <summary>
		/// Inverse of ToShapeLineDashing for the same five styles.
		/// </summary>
		public static int FromShapeLineDashing(BorderStyle type)
		{
			switch (type)
			{
				case BorderStyle.Single: return 0;
				case BorderStyle.Dashed: return 1;
				case BorderStyle.Dotted: return 2;
				case BorderStyle.DotDash: return 3;
				case BorderStyle.DotDotDash: return 4;
				default: throw new NotImplementedException();
			}
		}

		/// <summary>
		/// Rotate90 writes 3 and Rotate270 writes 2. Any other direction, including Horizontal,
		/// writes 0 instead of throwing.
		/// </summary>
		public static int FromTextBoxDirection(TextDirection direction)
		{
			if (direction == TextDirection.Rotate90) return 3;
			if (direction == TextDirection.Rotate270) return 2;
			return 0;
		}

		/// <summary>
		/// Accepts more codes than FromTextBoxDirection writes: 0 and 4 read as Horizontal, and 1,
		/// 3 and 5 read as Rotate90. A Rotate90 box written as 3 therefore reads back unchanged.
		/// </summary>
		public static TextDirection ToTextBoxRotation(int value)
		{
			switch (value)
			{
				case 0:
				case 4: return TextDirection.Horizontal;
				case 1:
				case 3:
				case 5: return TextDirection.Rotate90;
				case 2: return TextDirection.Rotate270;
				default: throw new NotImplementedException();
			}
		}

		/// <summary>
		/// Looks up a field keyword without regard to case, so "page" and "PAGE" both give Page. A
		/// keyword not in the map returns Unknown instead of throwing. A null value makes
		/// TryGetValue throw ArgumentNullException.
		/// </summary>
		public static Fields.FieldType ToFieldType(string value)
		{
			Fields.FieldType fieldType;
			// The lookup stays case-insensitive because of the comparer passed to the dictionary
			// constructor. The dictionary is built once and only read afterwards.
			if (!toFieldTypeMap.TryGetValue(value, out fieldType))
				return Fields.FieldType.Unknown;
			return fieldType;
		}

		/// <summary>
		/// Writes the field keyword in the upper-case spelling used in toFieldTypeMap. Unknown and
		/// any other type missing from the map throw, so it is up to the caller to keep unknown
		/// fields from reaching this method.
		/// </summary>
		public static string FromFieldType(Fields.FieldType fieldType)
		{
			string value;
			if (fromFieldTypeMap.TryGetValue(fieldType, out value))
				return value;
			// Reached only when the map has no entry for fieldType. Both maps come from the same
			// list, so adding a keyword to toFieldTypeMap makes it writable here too.
			throw new NotImplementedException();
		}

		/// <summary>
		/// Form text-field type code from 0 to 5, in enum order from RegularText to Calculation.
		/// </summary>
		public static int FromFormFieldTextType(Fields.FormTextType type)
		{
			switch (type)
			{
				case Fields.FormTextType.RegularText: return 0;
				case Fields.FormTextType.Number: return 1;
				case Fields.FormTextType.Date: return 2;
				case Fields.FormTextType.CurrentDate: return 3;
				case Fields.FormTextType.CurrentTime: return 4;
				case Fields.FormTextType.Calculation: return 5;
				default: throw new NotImplementedException();
			}
		}

		/// <summary>
		/// Inverse of FromFormFieldTextType. Values outside 0 to 5 throw.
		/// </summary>
		public static Fields.FormTextType ToFormFieldTextType(int value)
		{
			switch (value)
			{
				case 0: return Fields.FormTextType.RegularText;
				case 1: return Fields.FormTextType.Number;
				case 2: return Fields.FormTextType.Date;
				case 3: return Fields.FormTextType.CurrentDate;
				case 4: return Fields.FormTextType.CurrentTime;
				case 5: return Fields.FormTextType.Calculation;
				default: throw new NotImplementedException();
			}
		}

		/// <summary>
		/// Keyword-to-type table with OrdinalIgnoreCase keys. A second entry whose key differs only
		/// in case makes the collection initializer's Add throw. That happens during type
		/// initialization, so every method of the class would then fail. Each FieldType must also
		/// appear only once for fromFieldTypeMap to build.
		/// </summary>
		private static readonly IDictionary<string, Fields.FieldType> toFieldTypeMap = new Dictionary<string, Fields.FieldType>(StringComparer.OrdinalIgnoreCase)
		{
			{ "CREATEDATE", Fields.FieldType.CreateDate },
			{ "DATE", Fields.FieldType.Date },
			{ "EDITTIME", Fields.FieldType.EditTime },
			{ "PRINTDATE", Fields.FieldType.PrintDate },
			{ "SAVEDATE", Fields.FieldType.SaveDate },
			{ "TIME", Fields.FieldType.Time },
			// document automation fields
			{ "COMPARE", Fields.FieldType.Compare },
			{ "DOCVARIABLE", Fields.FieldType.DocVariable },
			{ "GOTOBUTTON", Fields.FieldType.GoToButton },
			{ "IF", Fields.FieldType.If },
			{ "MACROBUTTON", Fields.FieldType.MacroButton },
			{ "PRINT", Fields.FieldType.Print },
			// document information fields
			{ "AUTHOR", Fields.FieldType.Author },
			{ "COMMENTS", Fields.FieldType.Comments },
			{ "DOCPROPERTY", Fields.FieldType.DocProperty },
			{ "FILENAME", Fields.FieldType.FileName },
			{ "FILESIZE", Fields.FieldType.FileSize },
			{ "INFO", Fields.FieldType.Info },
			{ "KEYWORDS", Fields.FieldType.Keywords },
			{ "LASTSAVEDBY", Fields.FieldType.LastSavedBy },
			{ "NUMCHARS", Fields.FieldType.NumChars },
			{ "NUMPAGES", Fields.FieldType.NumPages },
			{ "NUMWORDS", Fields.FieldType.NumWords },
			{ "SUBJECT", Fields.FieldType.Subject },
			{ "TEMPLATE", Fields.FieldType.Template },
			{ "TITLE", Fields.FieldType.Title },
			{ "=", Fields.FieldType.Formula },
			{ "ADVANCE", Fields.FieldType.Advance },
			{ "EQ", Fields.FieldType.Eq },
			{ "SYMBOL", Fields.FieldType.Symbol },
			// index and tables
			{ "INDEX", Fields.FieldType.Index },
			{ "RD", Fields.FieldType.RD },
			{ "TA", Fields.FieldType.TA },
			{ "TC", Fields.FieldType.TC },
			{ "TOA", Fields.FieldType.TOA },
			{ "TOC", Fields.FieldType.TOC },
			{ "XE", Fields.FieldType.XE },
			// links and references
			{ "AUTOTEXT", Fields.FieldType.AutoText },
			{ "AUTOTEXTLIST", Fields.FieldType.AutoTextList },
			{ "BIBLIOGRAPHY", Fields.FieldType.Bibliography },
			{ "CITATION", Fields.FieldType.Citation },
			{ "HYPERLINK", Fields.FieldType.Hyperlink },
			{ "INCLUDEPICTURE", Fields.FieldType.IncludePicture },
			{ "INCLUDETEXT", Fields.FieldType.IncludeText },
			{ "LINK", Fields.FieldType.Link },
			{ "NOTEREF", Fields.FieldType.NoteRef },
			{ "PAGEREF", Fields.FieldType.PageRef },
			{ "QUOTE", Fields.FieldType.Quote },
			{ "REF", Fields.FieldType.Ref },
			{ "STYLEREF", Fields.FieldType.StyleRef },
			// mail merge
			{ "ADDRESSBLOCK", Fields.FieldType.AddressBlock },
			{ "ASK", Fields.FieldType.Ask },
			{ "DATABASE", Fields.FieldType.Database },
			{ "FILLIN", Fields.FieldType.FillIn },
			{ "GREETINGLINE", Fields.FieldType.GreetingLine },
			{ "MERGEFIELD", Fields.FieldType.MergeField },
			{ "MERGEREC", Fields.FieldType.MergeRec },
			{ "MERGESEQ", Fields.FieldType.MergeSeq },
			{ "NEXT", Fields.FieldType.Next },
			{ "NEXTIF", Fields.FieldType.NextIf },
			{ "SET", Fields.FieldType.Set },
			{ "SKIPIF", Fields.FieldType.SkipIf },
			// numbering fields
			{ "AUTONUM", Fields.FieldType.AutoNum },
			{ "AUTONUMLGL", Fields.FieldType.AutoNumLgl },
			{ "AUTONUMOUT", Fields.FieldType.AutoNumOut },
			{ "BARCODE", Fields.FieldType.BarCode },
			{ "LISTNUM", Fields.FieldType.ListNum },
			{ "PAGE", Fields.FieldType.Page },
			{ "REVNUM", Fields.FieldType.RevNum },
			{ "SECTION", Fields.FieldType.Section },
			{ "SECTIONPAGES", Fields.FieldType.SectionPages },
			{ "SEQ", Fields.FieldType.Seq },
			// user information fields
			{ "USERADDRESS", Fields.FieldType.UserAddress },
			{ "USERINITIALS", Fields.FieldType.UserInitials },
			{ "USERNAME", Fields.FieldType.UserName },
			// form fields
			{ "FORMCHECKBOX", Fields.FieldType.FormCheckBox },
			{ "FORMDROPDOWN", Fields.FieldType.FormDropDown },
			{ "FORMTEXT", Fields.FieldType.FormText },
			{ "DISPLAYBARCODE", Fields.FieldType.DisplayBarcode },
			{ "MERGEBARCODE", Fields.FieldType.MergeBarcode },
		};

		/// <summary>
		/// Reverse of toFieldTypeMap, built by swapping keys and values. It must stay below
		/// toFieldTypeMap, because static fields initialize in textual order: moving it above would
		/// pass null to ToDictionary. A FieldType listed twice in the source map would make
		/// ToDictionary throw ArgumentException during type initialization.
		/// </summary>
		private static readonly IDictionary<Fields.FieldType, string> fromFieldTypeMap = toFieldTypeMap.ToDictionary(pair => pair.Value, pair => pair.Key);
	}
}
