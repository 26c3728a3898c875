/*
 * Translates document-model enumerations to and from RTF control words, written without a leading
 * backslash, and the integer parameters that stand for them. Each value has one static method per
 * direction: From methods turn a model value into a word or number, and To methods turn one back.
 * Most switches throw NotImplementedException for any input they have no case for, so callers must
 * screen out unsupported values first. A few fall back instead: ToOutlineLevel, ToFieldType,
 * FromParagraphHorizontalAlignment, FromTextWrappingStyle, FromTextBoxDirection and the two
 * FromShapeToken methods. Several pairs fold more than one input into one output, so a value can
 * change across a From-then-To round trip. The only shared state is a case-insensitive table of
 * field names and a reverse table built from it during static initialization.
 */
using System;
using System.Collections.Generic;
using System.Linq;

using RalsaLin.Document.Tables;
using External.Fixed.Structure;

namespace RalsaLin.Document.Rtf
{
	/// <summary>
	/// Holds no state besides the two field-name dictionaries at the end, so its methods can be
	/// called in any order and from any thread once the class has initialized.
	/// </summary>
	static class RtfConvert
	{
		/// <summary>
		/// Returns the border-style word for a style. ToBorderStyle maps every word returned here
		/// back to the same enum value, so this pair round-trips exactly. Any BorderStyle value
		/// without a case below throws.
		/// </summary>
		public static string FromBorderStyle(BorderStyle borderStyle)
		{
			switch (borderStyle)
			{
				// None has an explicit word rather than an empty result, so a caller can write "no
				// border" as a word in its own right.
				case BorderStyle.None:
					return "brdrnone";
				case BorderStyle.Single:
					return "brdrs";
				case BorderStyle.Double:
					return "brdrdb";
				case BorderStyle.Triple:
					return "brdrtriple";
				case BorderStyle.Dotted:
					return "brdrdot";
				case BorderStyle.Dashed:
					return "brdrdash";
				case BorderStyle.DashSmallGap:
					return "brdrdashsm";
				case BorderStyle.DotDash:
					return "brdrdashd";
				case BorderStyle.DotDotDash:
					return "brdrdashdd";
				case BorderStyle.Wave:
					return "brdrwavy";
				case BorderStyle.DoubleWave:
					return "brdrwavydb";
				case BorderStyle.Outset:
					return "brdroutset";
				case BorderStyle.Inset:
					return "brdrinset";
				case BorderStyle.DashDotStroked:
					return "brdrdashdotstr";
				case BorderStyle.Emboss3D:
					return "brdremboss";
				case BorderStyle.Engrave3D:
					return "brdrengrave";
				// The thick-thin and thin-thick families differ only in whether "th" or "tn" comes
				// first in the word. Swapping them here or in ToBorderStyle would silently swap
				// the two styles.
				case BorderStyle.ThickThinLargeGap:
					return "brdrthtnlg";
				case BorderStyle.ThickThinMediumGap:
					return "brdrthtnmg";
				case BorderStyle.ThickThinSmallGap:
					return "brdrthtnsg";
				case BorderStyle.ThinThickLargeGap:
					return "brdrtnthlg";
				case BorderStyle.ThinThickMediumGap:
					return "brdrtnthmg";
				case BorderStyle.ThinThickSmallGap:
					return "brdrtnthsg";
				case BorderStyle.ThinThickThinLargeGap:
					return "brdrtnthtnlg";
				case BorderStyle.ThinThickThinMediumGap:
					return "brdrtnthtnmg";
				case BorderStyle.ThinThickThinSmallGap:
					return "brdrtnthtnsg";
				default:
					throw new NotImplementedException();
			}
		}

		/// <summary>
		/// Inverse of FromBorderStyle. String switches match ordinally and case-sensitively, so
		/// "BRDRS" throws. A null value finds no case, reaches the default and also throws.
		/// </summary>
		public static BorderStyle ToBorderStyle(string value)
		{
			switch (value)
			{
				case "brdrnone":
					return BorderStyle.None;
				case "brdrs":
					return BorderStyle.Single;
				case "brdrdb":
					return BorderStyle.Double;
				case "brdrtriple":
					return BorderStyle.Triple;
				case "brdrdot":
					return BorderStyle.Dotted;
				case "brdrdash":
					return BorderStyle.Dashed;
				case "brdrdashsm":
					return BorderStyle.DashSmallGap;
				case "brdrdashd":
					return BorderStyle.DotDash;
				case "brdrdashdd":
					return BorderStyle.DotDotDash;
				case "brdrwavy":
					return BorderStyle.Wave;
				case "brdrwavydb":
					return BorderStyle.DoubleWave;
				case "brdroutset":
					return BorderStyle.Outset;
				case "brdrinset":
					return BorderStyle.Inset;
				case "brdrdashdotstr":
					return BorderStyle.DashDotStroked;
				case "brdremboss":
					return BorderStyle.Emboss3D;
				case "brdrengrave":
					return BorderStyle.Engrave3D;
				case "brdrtnthlg":
					return BorderStyle.ThinThickLargeGap;
				case "brdrtnthmg":
					return BorderStyle.ThinThickMediumGap;
				case "brdrtnthsg":
					return BorderStyle.ThinThickSmallGap;
				case "brdrthtnlg":
					return BorderStyle.ThickThinLargeGap;
				case "brdrthtnmg":
					return BorderStyle.ThickThinMediumGap;
				case "brdrthtnsg":
					return BorderStyle.ThickThinSmallGap;
				case "brdrtnthtnlg":
					return BorderStyle.ThinThickThinLargeGap;
				case "brdrtnthtnmg":
					return BorderStyle.ThinThickThinMediumGap;
				case "brdrtnthtnsg":
					return BorderStyle.ThinThickThinSmallGap;
				default:
					throw new NotImplementedException();
			}
		}

		/// <summary>
		/// Most property names pass through as their lower-case word. Two differ from the enum
		/// name: LastSavedBy becomes "operator" and Comments becomes the singular "comment".
		/// </summary>
		public static string FromBuiltInDocumentProperty(BuiltInDocumentProperty property)
		{
			switch (property)
			{
				case BuiltInDocumentProperty.Title:
					return "title";
				case BuiltInDocumentProperty.Subject:
					return "subject";
				case BuiltInDocumentProperty.Author:
					return "author";
				case BuiltInDocumentProperty.Manager:
					return "manager";
				case BuiltInDocumentProperty.Company:
					return "company";
				case BuiltInDocumentProperty.LastSavedBy:
					return "operator";
				case BuiltInDocumentProperty.Category:
					return "category";
				case BuiltInDocumentProperty.Keywords:
					return "keywords";
				case BuiltInDocumentProperty.Comments:
					return "comment";
				case BuiltInDocumentProperty.HyperlinkBase:
					return "hlinkbase";
				// The three date properties map to words just like the text properties; this
				// method returns only the word, never a date value.
				case BuiltInDocumentProperty.DateContentCreated:
					return "creatim";
				case BuiltInDocumentProperty.DateLastSaved:
					return "revtim";
				case BuiltInDocumentProperty.DateLastPrinted:
					return "printim";
				default:
					throw new NotImplementedException();
			}
		}

		/// <summary>
		/// Inverse of FromBuiltInDocumentProperty. Every word it accepts maps back to the property
		/// that produced it. Any other word throws, including one that differs only in case.
		/// </summary>
		public static BuiltInDocumentProperty ToBuiltInDocumentProperty(string value)
		{
			switch (value)
			{
				case "title":
					return BuiltInDocumentProperty.Title;
				case "subject":
					return BuiltInDocumentProperty.Subject;
				case "author":
					return BuiltInDocumentProperty.Author;
				case "manager":
					return BuiltInDocumentProperty.Manager;
				case "company":
					return BuiltInDocumentProperty.Company;
				case "operator":
					return BuiltInDocumentProperty.LastSavedBy;
				case "category":
					return BuiltInDocumentProperty.Category;
				case "keywords":
					return BuiltInDocumentProperty.Keywords;
				case "comment":
					return BuiltInDocumentProperty.Comments;
				case "hlinkbase":
					return BuiltInDocumentProperty.HyperlinkBase;
				case "creatim":
					return BuiltInDocumentProperty.DateContentCreated;
				case "revtim":
					return BuiltInDocumentProperty.DateLastSaved;
				case "printim":
					return BuiltInDocumentProperty.DateLastPrinted;
				default:
					throw new NotImplementedException();
			}
		}

		/// <summary>
		/// Gives the word form of a restriction type. FromEditingRestrictionTypeLevel gives the
		/// integer form of the same four types in the same order.
		/// </summary>
		public static string FromEditingRestrictionType(EditingRestrictionType type)
		{
			switch (type)
			{
				case EditingRestrictionType.TrackedChanges:
					return "revprot";
				case EditingRestrictionType.Comments:
					return "annotprot";
				case EditingRestrictionType.FillingForms:
					return "formprot";
				case EditingRestrictionType.NoChanges:
					return "readprot";
				default:
					throw new NotImplementedException();
			}
		}

		/// <summary>
		/// Case-sensitive inverse of FromEditingRestrictionType; an unknown or null word throws.
		/// </summary>
		public static EditingRestrictionType ToEditingRestrictionType(string value)
		{
			switch (value)
			{
				case "revprot":
					return EditingRestrictionType.TrackedChanges;
				case "annotprot":
					return EditingRestrictionType.Comments;
				case "formprot":
					return EditingRestrictionType.FillingForms;
				case "readprot":
					return EditingRestrictionType.NoChanges;
				default:
					throw new NotImplementedException();
			}
		}

		/// <summary>
		/// Numbers the four restriction types 0 to 3 in the order TrackedChanges, Comments,
		/// FillingForms, NoChanges. ToEditingRestrictionTypeLevel reverses this: for example,
		/// FillingForms gives 2 and 2 gives FillingForms.
		/// </summary>
		public static int FromEditingRestrictionTypeLevel(EditingRestrictionType type)
		{
			switch (type)
			{
				case EditingRestrictionType.TrackedChanges:
					return 0;
				case EditingRestrictionType.Comments:
					return 1;
				case EditingRestrictionType.FillingForms:
					return 2;
				case EditingRestrictionType.NoChanges:
					return 3;
				default:
					throw new NotImplementedException();
			}
		}

		/// <summary>
		/// Any level outside 0 to 3, including negative ones, throws NotImplementedException.
		/// </summary>
		public static EditingRestrictionType ToEditingRestrictionTypeLevel(int level)
		{
			switch (level)
			{
				case 0:
					return EditingRestrictionType.TrackedChanges;
				case 1:
					return EditingRestrictionType.Comments;
				case 2:
					return EditingRestrictionType.FillingForms;
				case 3:
					return EditingRestrictionType.NoChanges;
				default:
					throw new NotImplementedException();
			}
		}

		/// <summary>
		/// Each of the four break kinds has its own word, and ToSectionStart reverses them exactly.
		/// Continuous is the kind whose word ends in "none". Any other SectionStart value throws.
		/// </summary>
		public static string FromSectionStart(SectionStart sectionStart)
		{
			switch (sectionStart)
			{
				case SectionStart.Continuous:
					return "sbknone";
				case SectionStart.NewPage:
					return "sbkpage";
				case SectionStart.EvenPage:
					return "sbkeven";
				case SectionStart.OddPage:
					return "sbkodd";
				default:
					throw new NotImplementedException();
			}
		}

		/// <summary>
		/// Case-sensitive inverse of FromSectionStart; a null or unknown word throws.
		/// </summary>
		public static SectionStart ToSectionStart(string value)
		{
			switch (value)
			{
				case "sbknone":
					return SectionStart.Continuous;
				case "sbkpage":
					return SectionStart.NewPage;
				case "sbkeven":
					return SectionStart.EvenPage;
				case "sbkodd":
					return SectionStart.OddPage;
				default:
					throw new NotImplementedException();
			}
		}

		/// <summary>
		/// Accepts only the five numeric and alphabetic styles. Bullet, None, JapaneseCounting or
		/// any other NumberStyle throws here, even though FromNumberStyle has integer codes for
		/// some of them.
		/// </summary>
		public static string FromPageNumberStyle(NumberStyle style)
		{
			switch (style)
			{
				case NumberStyle.Decimal:
					return "pgndec";
				case NumberStyle.UpperRoman:
					return "pgnucrm";
				case NumberStyle.LowerRoman:
					return "pgnlcrm";
				case NumberStyle.UpperLetter:
					return "pgnucltr";
				case NumberStyle.LowerLetter:
					return "pgnlcltr";
				default:
					throw new NotImplementedException();
			}
		}

		/// <summary>
		/// Reads only the "pgn" words. The "pn" words for the same styles go through the string
		/// overload of ToNumberStyle, and passing one here throws.
		/// </summary>
		public static NumberStyle ToPageNumberStyle(string value)
		{
			switch (value)
			{
				case "pgndec":
					return NumberStyle.Decimal;
				case "pgnucrm":
					return NumberStyle.UpperRoman;
				case "pgnlcrm":
					return NumberStyle.LowerRoman;
				case "pgnucltr":
					return NumberStyle.UpperLetter;
				case "pgnlcltr":
					return NumberStyle.LowerLetter;
				default:
					throw new NotImplementedException();
			}
		}

		/// <summary>
		/// The three restart settings map one-to-one onto words, and ToLineNumberRestartSetting
		/// reverses them.
		/// </summary>
		public static string FromLineNumberRestartSetting(LineNumberRestartSetting setting)
		{
			switch (setting)
			{
				case LineNumberRestartSetting.Continuous:
					return "linecont";
				case LineNumberRestartSetting.NewPage:
					return "lineppage";
				case LineNumberRestartSetting.NewSection:
					return "linerestart";
				default:
					throw new NotImplementedException();
			}
		}

		/// <summary>
		/// Any word other than the three written by FromLineNumberRestartSetting throws.
		/// </summary>
		public static LineNumberRestartSetting ToLineNumberRestartSetting(string value)
		{
			switch (value)
			{
				case "linecont":
					return LineNumberRestartSetting.Continuous;
				case "lineppage":
					return LineNumberRestartSetting.NewPage;
				case "linerestart":
					return LineNumberRestartSetting.NewSection;
				default:
					throw new NotImplementedException();
			}
		}

		/// <summary>
		/// Page-border sides use the "pgbrdr" prefix plus a side letter. Only the four outer sides
		/// are accepted; InsideHorizontal, InsideVertical or a diagonal throws.
		/// </summary>
		public static string FromPageSingleBorderType(SingleBorderType type)
		{
			switch (type)
			{
				case SingleBorderType.Top:
					return "pgbrdrt";
				case SingleBorderType.Bottom:
					return "pgbrdrb";
				case SingleBorderType.Left:
					return "pgbrdrl";
				case SingleBorderType.Right:
					return "pgbrdrr";
				default:
					throw new NotImplementedException();
			}
		}

		/// <summary>
		/// Reverses FromPageSingleBorderType. The paragraph words without the "pg" prefix, such as
		/// "brdrt", are not accepted here and throw.
		/// </summary>
		public static SingleBorderType ToPageSingleBorderType(string value)
		{
			switch (value)
			{
				case "pgbrdrt":
					return SingleBorderType.Top;
				case "pgbrdrb":
					return SingleBorderType.Bottom;
				case "pgbrdrl":
					return SingleBorderType.Left;
				case "pgbrdrr":
					return SingleBorderType.Right;
				default:
					throw new NotImplementedException();
			}
		}

		/// <summary>
		/// Even-page headers and footers take an "l" suffix and first-page ones take an "f" suffix.
		/// The default header and footer are written without a suffix.
		/// </summary>
		public static string FromHeaderFooterType(HeaderFooterType type)
		{
			switch (type)
			{
				case HeaderFooterType.HeaderDefault:
					return "header";
				case HeaderFooterType.HeaderEven:
					return "headerl";
				case HeaderFooterType.HeaderFirst:
					return "headerf";
				case HeaderFooterType.FooterDefault:
					return "footer";
				case HeaderFooterType.FooterEven:
					return "footerl";
				case HeaderFooterType.FooterFirst:
					return "footerf";
				default:
					throw new NotImplementedException();
			}
		}

		/// <summary>
		/// Accepts "headerr" and "footerr" as well as the unsuffixed words for the default header
		/// and footer. FromHeaderFooterType writes only the unsuffixed form, so reading "headerr"
		/// and writing it back yields "header".
		/// </summary>
		public static HeaderFooterType ToHeaderFooterType(string value)
		{
			switch (value)
			{
				case "header":
				case "headerr":
					return HeaderFooterType.HeaderDefault;
				case "headerl":
					return HeaderFooterType.HeaderEven;
				case "headerf":
					return HeaderFooterType.HeaderFirst;
				case "footer":
				case "footerr":
					return HeaderFooterType.FooterDefault;
				case "footerl":
					return HeaderFooterType.FooterEven;
				case "footerf":
					return HeaderFooterType.FooterFirst;
				default:
					throw new NotImplementedException();
			}
		}

		/// <summary>
		/// DoubleWave is written as "ululdbwave", and ToUnderlineType expects exactly that word
		/// back. Any UnderlineType without a case throws.
		/// </summary>
		public static string FromUnderlineType(UnderlineType underlineType)
		{
			switch (underlineType)
			{
				case UnderlineType.None:
					return "ulnone";
				case UnderlineType.Single:
					return "ul";
				case UnderlineType.Double:
					return "uldb";
				case UnderlineType.Dotted:
					return "uld";
				case UnderlineType.Dashed:
					return "uldash";
				case UnderlineType.DotDash:
					return "uldashd";
				case UnderlineType.DotDotDash:
					return "uldashdd";
				case UnderlineType.Wave:
					return "ulwave";
				case UnderlineType.DoubleWave:
					return "ululdbwave";
				case UnderlineType.UnderlineNonSpaceCharactersOnly:
					return "ulw";
				default:
					throw new NotImplementedException();
			}
		}

		/// <summary>
		/// Besides the plain words, accepts "a"-prefixed words for None, Single, Double, Dotted and
		/// the non-space-only style, and maps them to the same types. For example, both "uld" and
		/// "auld" give Dotted, while FromUnderlineType(Dotted) writes only "uld".
		/// </summary>
		public static UnderlineType ToUnderlineType(string value)
		{
			switch (value)
			{
				case "ulnone":
				case "aulnone":
					return UnderlineType.None;
				case "ul":
				case "aul":
					return UnderlineType.Single;
				case "uldb":
				case "auldb":
					return UnderlineType.Double;
				case "uld":
				case "auld":
					return UnderlineType.Dotted;
				// The dashed and wave styles have no "a"-prefixed alternative in this switch, so a
				// word such as "auldash" reaches the default and throws.
				case "uldash":
					return UnderlineType.Dashed;
				case "uldashd":
					return UnderlineType.DotDash;
				case "uldashdd":
					return UnderlineType.DotDotDash;
				case "ulwave":
					return UnderlineType.Wave;
				case "ululdbwave":
					return UnderlineType.DoubleWave;
				case "ulw":
				case "aulw":
					return UnderlineType.UnderlineNonSpaceCharactersOnly;
				default:
					throw new NotImplementedException();
			}
		}

		/// <summary>
		/// Converts Level1 to Level9 into the zero-based numbers 0 to 8; for example, Level3 gives
		/// 2. Callers must handle body text before calling, because it has no number here.
		/// </summary>
		public static int FromOutlineLevel(OutlineLevel level)
		{
			switch (level)
			{
				case OutlineLevel.Level1:
					return 0;
				case OutlineLevel.Level2:
					return 1;
				case OutlineLevel.Level3:
					return 2;
				case OutlineLevel.Level4:
					return 3;
				case OutlineLevel.Level5:
					return 4;
				case OutlineLevel.Level6:
					return 5;
				case OutlineLevel.Level7:
					return 6;
				case OutlineLevel.Level8:
					return 7;
				case OutlineLevel.Level9:
					return 8;
				// BodyText shares the default branch, so passing it throws NotImplementedException
				// just like an unlisted value.
				case OutlineLevel.BodyText:
				default:
					throw new NotImplementedException();
			}
		}

		/// <summary>
		/// Never throws. 0 to 8 select Level1 to Level9, and every other number, negative or
		/// larger, becomes BodyText; for example, 9 and -1 both return BodyText.
		/// </summary>
		public static OutlineLevel ToOutlineLevel(int value)
		{
			switch (value)
			{
				case 0:
					return OutlineLevel.Level1;
				case 1:
					return OutlineLevel.Level2;
				case 2:
					return OutlineLevel.Level3;
				case 3:
					return OutlineLevel.Level4;
				case 4:
					return OutlineLevel.Level5;
				case 5:
					return OutlineLevel.Level6;
				case 6:
					return OutlineLevel.Level7;
				case 7:
					return OutlineLevel.Level8;
				case 8:
					return OutlineLevel.Level9;
				default:
					return OutlineLevel.BodyText;
			}
		}

		/// <summary>
		/// Returns null, not an exception, when alignment is null or has no case below, so the
		/// caller can treat null as "write no alignment word". With isRightToLeft set, Left and
		/// Right swap words: Left gives "qr" and Right gives "ql". Center and Justify are
		/// unaffected by the flag.
		/// </summary>
		public static string FromParagraphHorizontalAlignment(HorizontalAlignment? alignment, bool isRightToLeft = false)
		{
			if (alignment != null)
			{
				switch (alignment)
				{
					case HorizontalAlignment.Left:
						return (!isRightToLeft ? "ql" : "qr");
					case HorizontalAlignment.Center:
						return "qc";
					case HorizontalAlignment.Right:
						return (!isRightToLeft ? "qr" : "ql");
					case HorizontalAlignment.Justify:
						return "qj";
				}
			}
			// Reached both for a null alignment and for any non-null alignment without a case
			// above.
			return null;
		}

		/// <summary>
		/// Mirrors FromParagraphHorizontalAlignment with the same isRightToLeft flag, so reading
		/// with the flag used for writing restores the value: Left with the flag gives "qr", and
		/// "qr" with the flag gives Left. Reading with the opposite flag swaps Left and Right.
		/// Unknown words throw instead of returning null.
		/// </summary>
		public static HorizontalAlignment ToParagraphHorizontalAlignment(string value, bool isRightToLeft = false)
		{
			switch (value)
			{
				case "ql":
					if (!isRightToLeft)
					{
						return HorizontalAlignment.Left;
					}
					return HorizontalAlignment.Right;
				case "qc":
					return HorizontalAlignment.Center;
				case "qr":
					if (isRightToLeft)
					{
						return HorizontalAlignment.Left;
					}
					return HorizontalAlignment.Right;
				case "qj":
					return HorizontalAlignment.Justify;
				default:
					throw new NotImplementedException();
			}
		}

		/// <summary>
		/// Paragraph border sides use "brdr" plus a side letter. These four words are all distinct
		/// from the border-style words ToBorderStyle accepts, so an exact match tells the two kinds
		/// apart.
		/// </summary>
		public static string FromParagraphSingleBorderType(SingleBorderType type)
		{
			switch (type)
			{
				case SingleBorderType.Top:
					return "brdrt";
				case SingleBorderType.Bottom:
					return "brdrb";
				case SingleBorderType.Left:
					return "brdrl";
				case SingleBorderType.Right:
					return "brdrr";
				default:
					throw new NotImplementedException();
			}
		}

		/// <summary>
		/// Inverse of FromParagraphSingleBorderType; border-style words such as "brdrs" are not
		/// sides and throw here.
		/// </summary>
		public static SingleBorderType ToParagraphSingleBorderType(string value)
		{
			switch (value)
			{
				case "brdrt":
					return SingleBorderType.Top;
				case "brdrb":
					return SingleBorderType.Bottom;
				case "brdrl":
					return SingleBorderType.Left;
				case "brdrr":
					return SingleBorderType.Right;
				default:
					throw new NotImplementedException();
			}
		}

		/// <summary>
		/// AtLeast and Fixed both give 0, and Multiple gives 1, so the integer alone cannot tell
		/// AtLeast from Fixed. ToLineSpacingRule turns 0 back into AtLeast.
		/// </summary>
		public static int FromLineSpacingRule(LineSpacingRule rule)
		{
			switch (rule)
			{
				case LineSpacingRule.AtLeast:
				case LineSpacingRule.Fixed:
					return 0;
				case LineSpacingRule.Multiple:
					return 1;
				default:
					throw new NotImplementedException();
			}
		}

		/// <summary>
		/// Returns AtLeast for 0 and Multiple for 1. Fixed is never produced here, so a Fixed rule
		/// comes back as AtLeast after a round trip. Any other number throws.
		/// </summary>
		public static LineSpacingRule ToLineSpacingRule(int value)
		{
			switch (value)
			{
				case 0:
					return LineSpacingRule.AtLeast;
				case 1:
					return LineSpacingRule.Multiple;
				default:
					throw new NotImplementedException();
			}
		}

		/// <summary>
		/// Only right, center and decimal tab stops have a word. Any other TabStopAlignment throws,
		/// so callers must not pass an alignment that has no word.
		/// </summary>
		public static string FromTabStopAlignment(TabStopAlignment alignment)
		{
			switch (alignment)
			{
				case TabStopAlignment.Right:
					return "tqr";
				case TabStopAlignment.Center:
					return "tqc";
				case TabStopAlignment.Decimal:
					return "tqdec";
				default:
					throw new NotImplementedException();
			}
		}

		/// <summary>
		/// Inverse of FromTabStopAlignment over the same three words; anything else throws.
		/// </summary>
		public static TabStopAlignment ToTabStopAlignment(string value)
		{
			switch (value)
			{
				case "tqr":
					return TabStopAlignment.Right;
				case "tqc":
					return TabStopAlignment.Center;
				case "tqdec":
					return TabStopAlignment.Decimal;
				default:
					throw new NotImplementedException();
			}
		}

		/// <summary>
		/// Only the three leaders listed have words; any other TabStopLeader throws
		/// NotImplementedException.
		/// </summary>
		public static string FromTabStopLeader(TabStopLeader leader)
		{
			switch (leader)
			{
				case TabStopLeader.Dot:
					return "tldot";
				case TabStopLeader.Hyphen:
					return "tlhyph";
				case TabStopLeader.Underscore:
					return "tlul";
				default:
					throw new NotImplementedException();
			}
		}

		/// <summary>
		/// Inverse of FromTabStopLeader over the same three words.
		/// </summary>
		public static TabStopLeader ToTabStopLeader(string value)
		{
			switch (value)
			{
				case "tldot":
					return TabStopLeader.Dot;
				case "tlhyph":
					return TabStopLeader.Hyphen;
				case "tlul":
					return TabStopLeader.Underscore;
				default:
					throw new NotImplementedException();
			}
		}

		/// <summary>
		/// Integer codes for numbering styles. The codes are not contiguous: after 0 to 4 they jump
		/// to 10, 23 and 255. ToNumberStyle(int) reverses each of them.
		/// </summary>
		public static int FromNumberStyle(NumberStyle style)
		{
			switch (style)
			{
				case NumberStyle.Decimal:
					return 0;
				case NumberStyle.UpperRoman:
					return 1;
				case NumberStyle.LowerRoman:
					return 2;
				case NumberStyle.UpperLetter:
					return 3;
				case NumberStyle.LowerLetter:
					return 4;
				case NumberStyle.JapaneseCounting:
					return 10;
				case NumberStyle.Bullet:
					return 23;
				case NumberStyle.None:
					return 255;
				default:
					throw new NotImplementedException();
			}
		}

		/// <summary>
		/// Accepts every code FromNumberStyle writes, plus 22. Codes between the listed ones, such
		/// as 5, throw.
		/// </summary>
		public static NumberStyle ToNumberStyle(int value)
		{
			switch (value)
			{
				case 0:
					return NumberStyle.Decimal;
				case 1:
					return NumberStyle.UpperRoman;
				case 2:
					return NumberStyle.LowerRoman;
				case 3:
					return NumberStyle.UpperLetter;
				case 4:
					return NumberStyle.LowerLetter;
				case 10:
					return NumberStyle.JapaneseCounting;
				// Both 22 and 23 read as Bullet. FromNumberStyle writes Bullet as 23, so a 22 read
				// in comes back out as 23.
				case 22:
				case 23:
					return NumberStyle.Bullet;
				case 255:
					return NumberStyle.None;
				default:
					throw new NotImplementedException();
			}
		}

		/// <summary>
		/// Encodes list-level alignment as 0, 1 or 2 for Left, Center and Right. Justify and any
		/// other alignment throws.
		/// </summary>
		public static int FromListLevelHorizontalAlignment(HorizontalAlignment alignment)
		{
			switch (alignment)
			{
				case HorizontalAlignment.Left:
					return 0;
				case HorizontalAlignment.Center:
					return 1;
				case HorizontalAlignment.Right:
					return 2;
				default:
					throw new NotImplementedException();
			}
		}

		/// <summary>
		/// Inverse of FromListLevelHorizontalAlignment; any number outside 0 to 2 throws.
		/// </summary>
		public static HorizontalAlignment ToListLevelHorizontalAlignment(int value)
		{
			switch (value)
			{
				case 0:
					return HorizontalAlignment.Left;
				case 1:
					return HorizontalAlignment.Center;
				case 2:
					return HorizontalAlignment.Right;
				default:
					throw new NotImplementedException();
			}
		}

		/// <summary>
		/// Tab, Space and Nothing map to 0, 1 and 2, and ToListTrailingCharacter reverses them.
		/// </summary>
		public static int FromListTrailingCharacter(ListTrailingCharacter value)
		{
			switch (value)
			{
				case ListTrailingCharacter.Tab:
					return 0;
				case ListTrailingCharacter.Space:
					return 1;
				case ListTrailingCharacter.Nothing:
					return 2;
				default:
					throw new NotImplementedException();
			}
		}

		/// <summary>
		/// Any number outside 0 to 2 throws NotImplementedException.
		/// </summary>
		public static ListTrailingCharacter ToListTrailingCharacter(int value)
		{
			switch (value)
			{
				case 0:
					return ListTrailingCharacter.Tab;
				case 1:
					return ListTrailingCharacter.Space;
				case 2:
					return ListTrailingCharacter.Nothing;
				default:
					throw new NotImplementedException();
			}
		}

		/// <summary>
		/// The string overload, chosen by argument type. It reads the "pn"-prefixed words and
		/// covers only the five numeric and alphabetic styles, so "pndec" gives Decimal. Anything
		/// else throws, including the "pgn" page-number words.
		/// </summary>
		public static NumberStyle ToNumberStyle(string value)
		{
			switch (value)
			{
				case "pndec":
					return NumberStyle.Decimal;
				case "pnucrm":
					return NumberStyle.UpperRoman;
				case "pnlcrm":
					return NumberStyle.LowerRoman;
				case "pnucltr":
					return NumberStyle.UpperLetter;
				case "pnlcltr":
					return NumberStyle.LowerLetter;
				default:
					throw new NotImplementedException();
			}
		}

		/// <summary>
		/// Reads only the three "pnq" alignment words; there is no justify word, and any other word
		/// throws.
		/// </summary>
		public static HorizontalAlignment ToParagraphNumberingHorizontalAlignment(string value)
		{
			switch (value)
			{
				case "pnql":
					return HorizontalAlignment.Left;
				case "pnqc":
					return HorizontalAlignment.Center;
				case "pnqr":
					return HorizontalAlignment.Right;
				default:
					throw new NotImplementedException();
			}
		}

		/// <summary>
		/// Reads the same underline types as ToUnderlineType, but with a "pn" prefix and no
		/// "a"-prefixed alternatives. A word for DoubleWave, or any other unlisted word, throws.
		/// </summary>
		public static UnderlineType ToParagraphNumberingUnderlineType(string value)
		{
			switch (value)
			{
				case "pnulnone":
					return UnderlineType.None;
				case "pnul":
					return UnderlineType.Single;
				case "pnuldb":
					return UnderlineType.Double;
				case "pnuld":
					return UnderlineType.Dotted;
				case "pnuldash":
					return UnderlineType.Dashed;
				case "pnuldashd":
					return UnderlineType.DotDash;
				case "pnuldashdd":
					return UnderlineType.DotDotDash;
				case "pnulwave":
					return UnderlineType.Wave;
				case "pnulw":
					return UnderlineType.UnderlineNonSpaceCharactersOnly;
				default:
					throw new NotImplementedException();
			}
		}

		/// <summary>
		/// Width-unit codes start at 1, not 0: Auto is 1, Percentage 2 and Point 3. As a result,
		/// ToTableWidthUnit(0) throws.
		/// </summary>
		public static int FromTableWidthUnit(TableWidthUnit unit)
		{
			switch (unit)
			{
				case TableWidthUnit.Auto:
					return 1;
				case TableWidthUnit.Percentage:
					return 2;
				case TableWidthUnit.Point:
					return 3;
				default:
					throw new NotImplementedException();
			}
		}

		/// <summary>
		/// Accepts only 1, 2 and 3, the codes FromTableWidthUnit writes.
		/// </summary>
		public static TableWidthUnit ToTableWidthUnit(int value)
		{
			switch (value)
			{
				case 1:
					return TableWidthUnit.Auto;
				case 2:
					return TableWidthUnit.Percentage;
				case 3:
					return TableWidthUnit.Point;
				default:
					throw new NotImplementedException();
			}
		}

		/// <summary>
		/// Table-row alignment uses "trq" words for Left, Center and Right only; Justify or any
		/// other alignment throws.
		/// </summary>
		public static string FromTableHorizontalAlignment(HorizontalAlignment alignment)
		{
			switch (alignment)
			{
				case HorizontalAlignment.Left:
					return "trql";
				case HorizontalAlignment.Center:
					return "trqc";
				case HorizontalAlignment.Right:
					return "trqr";
				default:
					throw new NotImplementedException();
			}
		}

		/// <summary>
		/// Inverse of FromTableHorizontalAlignment. Paragraph words such as "ql" are not accepted
		/// here.
		/// </summary>
		public static HorizontalAlignment ToTableHorizontalAlignment(string value)
		{
			switch (value)
			{
				case "trql":
					return HorizontalAlignment.Left;
				case "trqc":
					return HorizontalAlignment.Center;
				case "trqr":
					return HorizontalAlignment.Right;
				default:
					throw new NotImplementedException();
			}
		}

		/// <summary>
		/// Table borders add InsideHorizontal ("trbrdrh") and InsideVertical ("trbrdrv") to the
		/// four sides; the diagonals throw.
		/// </summary>
		public static string FromTableSingleBorderType(SingleBorderType type)
		{
			switch (type)
			{
				case SingleBorderType.Top:
					return "trbrdrt";
				case SingleBorderType.Bottom:
					return "trbrdrb";
				case SingleBorderType.Left:
					return "trbrdrl";
				case SingleBorderType.Right:
					return "trbrdrr";
				case SingleBorderType.InsideHorizontal:
					return "trbrdrh";
				case SingleBorderType.InsideVertical:
					return "trbrdrv";
				default:
					throw new NotImplementedException();
			}
		}

		/// <summary>
		/// Inverse of FromTableSingleBorderType over the same six words.
		/// </summary>
		public static SingleBorderType ToTableSingleBorderType(string value)
		{
			switch (value)
			{
				case "trbrdrt":
					return SingleBorderType.Top;
				case "trbrdrb":
					return SingleBorderType.Bottom;
				case "trbrdrl":
					return SingleBorderType.Left;
				case "trbrdrr":
					return SingleBorderType.Right;
				case "trbrdrh":
					return SingleBorderType.InsideHorizontal;
				case "trbrdrv":
					return SingleBorderType.InsideVertical;
				default:
					throw new NotImplementedException();
			}
		}

		/// <summary>
		/// Table positioning accepts only Margin, Page and Column. Other anchors, such as
		/// Character, throw here, even though FromShapeHorizontalPositionAnchor has codes for them.
		/// </summary>
		public static string FromHorizontalPositionAnchor(HorizontalPositionAnchor anchor)
		{
			switch (anchor)
			{
				case HorizontalPositionAnchor.Margin:
					return "tphmrg";
				case HorizontalPositionAnchor.Page:
					return "tphpg";
				case HorizontalPositionAnchor.Column:
					return "tphcol";
				default:
					throw new NotImplementedException();
			}
		}

		/// <summary>
		/// Inverse of FromHorizontalPositionAnchor over the three "tph" words.
		/// </summary>
		public static HorizontalPositionAnchor ToHorizontalPositionAnchor(string value)
		{
			switch (value)
			{
				case "tphmrg":
					return HorizontalPositionAnchor.Margin;
				case "tphpg":
					return HorizontalPositionAnchor.Page;
				case "tphcol":
					return HorizontalPositionAnchor.Column;
				default:
					throw new NotImplementedException();
			}
		}

		/// <summary>
		/// Horizontal position types take single-letter suffixes after "tposx". Absolute and any
		/// other type throws.
		/// </summary>
		public static string FromHorizontalPositionType(HorizontalPositionType type)
		{
			switch (type)
			{
				case HorizontalPositionType.Left:
					return "tposxl";
				case HorizontalPositionType.Center:
					return "tposxc";
				case HorizontalPositionType.Right:
					return "tposxr";
				case HorizontalPositionType.Inside:
					return "tposxi";
				case HorizontalPositionType.Outside:
					return "tposxo";
				default:
					throw new NotImplementedException();
			}
		}

		/// <summary>
		/// Inverse of FromHorizontalPositionType; a word for Absolute does not exist here, so such
		/// a word would throw.
		/// </summary>
		public static HorizontalPositionType ToHorizontalPositionType(string value)
		{
			switch (value)
			{
				case "tposxl":
					return HorizontalPositionType.Left;
				case "tposxc":
					return HorizontalPositionType.Center;
				case "tposxr":
					return HorizontalPositionType.Right;
				case "tposxi":
					return HorizontalPositionType.Inside;
				case "tposxo":
					return HorizontalPositionType.Outside;
				default:
					throw new NotImplementedException();
			}
		}

		/// <summary>
		/// For tables, the third vertical anchor is Paragraph. Line and the margin variants throw.
		/// </summary>
		public static string FromVerticalPositionAnchor(VerticalPositionAnchor anchor)
		{
			switch (anchor)
			{
				case VerticalPositionAnchor.Margin:
					return "tpvmrg";
				case VerticalPositionAnchor.Page:
					return "tpvpg";
				case VerticalPositionAnchor.Paragraph:
					return "tpvpara";
				default:
					throw new NotImplementedException();
			}
		}

		/// <summary>
		/// Inverse of FromVerticalPositionAnchor over the three "tpv" words.
		/// </summary>
		public static VerticalPositionAnchor ToVerticalPositionAnchor(string value)
		{
			switch (value)
			{
				case "tpvmrg":
					return VerticalPositionAnchor.Margin;
				case "tpvpg":
					return VerticalPositionAnchor.Page;
				case "tpvpara":
					return VerticalPositionAnchor.Paragraph;
				default:
					throw new NotImplementedException();
			}
		}

		/// <summary>
		/// The vertical Inside and Outside words spell out "in" and "out" rather than using the
		/// single letters of the horizontal words. ToVerticalPositionType therefore expects
		/// "tposyin" and "tposyout".
		/// </summary>
		public static string FromVerticalPositionType(VerticalPositionType type)
		{
			switch (type)
			{
				case VerticalPositionType.Top:
					return "tposyt";
				case VerticalPositionType.Center:
					return "tposyc";
				case VerticalPositionType.Bottom:
					return "tposyb";
				case VerticalPositionType.Inside:
					return "tposyin";
				case VerticalPositionType.Outside:
					return "tposyout";
				default:
					throw new NotImplementedException();
			}
		}

		/// <summary>
		/// Inverse of FromVerticalPositionType; "tposyi" or "tposyo" would throw.
		/// </summary>
		public static VerticalPositionType ToVerticalPositionType(string value)
		{
			switch (value)
			{
				case "tposyt":
					return VerticalPositionType.Top;
				case "tposyc":
					return VerticalPositionType.Center;
				case "tposyb":
					return VerticalPositionType.Bottom;
				case "tposyin":
					return VerticalPositionType.Inside;
				case "tposyout":
					return VerticalPositionType.Outside;
				default:
					throw new NotImplementedException();
			}
		}

		/// <summary>
		/// Gives the vertical-alignment words for individual table cells.
		/// FromTableStyleCellVerticalAlignment gives the table-style words for the same three
		/// values.
		/// </summary>
		public static string FromTableCellVerticalAlignment(VerticalAlignment alignment)
		{
			switch (alignment)
			{
				case VerticalAlignment.Top:
					return "clvertalt";
				case VerticalAlignment.Center:
					return "clvertalc";
				case VerticalAlignment.Bottom:
					return "clvertalb";
				default:
					throw new NotImplementedException();
			}
		}

		/// <summary>
		/// Inverse of FromTableCellVerticalAlignment. The "ts" table-style words are not accepted
		/// here.
		/// </summary>
		public static VerticalAlignment ToTableCellVerticalAlignment(string value)
		{
			switch (value)
			{
				case "clvertalt":
					return VerticalAlignment.Top;
				case "clvertalc":
					return VerticalAlignment.Center;
				case "clvertalb":
					return VerticalAlignment.Bottom;
				default:
					throw new NotImplementedException();
			}
		}

		/// <summary>
		/// Handles the same three alignments as the cell version, but with the "ts" prefix.
		/// </summary>
		public static string FromTableStyleCellVerticalAlignment(VerticalAlignment alignment)
		{
			switch (alignment)
			{
				case VerticalAlignment.Top:
					return "tsvertalt";
				case VerticalAlignment.Center:
					return "tsvertalc";
				case VerticalAlignment.Bottom:
					return "tsvertalb";
				default:
					throw new NotImplementedException();
			}
		}

		/// <summary>
		/// Inverse of FromTableStyleCellVerticalAlignment; cell words with the "cl" prefix throw
		/// here.
		/// </summary>
		public static VerticalAlignment ToTableStyleCellVerticalAlignment(string value)
		{
			switch (value)
			{
				case "tsvertalt":
					return VerticalAlignment.Top;
				case "tsvertalc":
					return VerticalAlignment.Center;
				case "tsvertalb":
					return VerticalAlignment.Bottom;
				default:
					throw new NotImplementedException();
			}
		}

		/// <summary>
		/// Cell borders cover the four sides and the two diagonals; inside borders throw.
		/// DiagonalDown is written as "cldglu" and DiagonalUp as "cldgll", and
		/// ToTableCellSingleBorderType maps those words back the same way.
		/// </summary>
		public static string FromTableCellSingleBorderType(SingleBorderType type)
		{
			switch (type)
			{
				case SingleBorderType.Top:
					return "clbrdrt";
				case SingleBorderType.Bottom:
					return "clbrdrb";
				case SingleBorderType.Left:
					return "clbrdrl";
				case SingleBorderType.Right:
					return "clbrdrr";
				case SingleBorderType.DiagonalDown:
					return "cldglu";
				case SingleBorderType.DiagonalUp:
					return "cldgll";
				default:
					throw new NotImplementedException();
			}
		}

		/// <summary>
		/// Inverse of FromTableCellSingleBorderType over the same six words.
		/// </summary>
		public static SingleBorderType ToTableCellSingleBorderType(string value)
		{
			switch (value)
			{
				case "clbrdrt":
					return SingleBorderType.Top;
				case "clbrdrb":
					return SingleBorderType.Bottom;
				case "clbrdrl":
					return SingleBorderType.Left;
				case "clbrdrr":
					return SingleBorderType.Right;
				case "cldglu":
					return SingleBorderType.DiagonalDown;
				case "cldgll":
					return SingleBorderType.DiagonalUp;
				default:
					throw new NotImplementedException();
			}
		}

		/// <summary>
		/// Table-style borders accept the four sides, both inside lines and both diagonals.
		/// DiagonalDown uses the "dgl" suffix and DiagonalUp uses "dgr".
		/// </summary>
		public static string FromTableStyleCellSingleBorderType(SingleBorderType type)
		{
			switch (type)
			{
				case SingleBorderType.Top:
					return "tsbrdrt";
				case SingleBorderType.Bottom:
					return "tsbrdrb";
				case SingleBorderType.Left:
					return "tsbrdrl";
				case SingleBorderType.Right:
					return "tsbrdrr";
				case SingleBorderType.InsideHorizontal:
					return "tsbrdrh";
				case SingleBorderType.InsideVertical:
					return "tsbrdrv";
				case SingleBorderType.DiagonalDown:
					return "tsbrdrdgl";
				case SingleBorderType.DiagonalUp:
					return "tsbrdrdgr";
				default:
					throw new NotImplementedException();
			}
		}

		/// <summary>
		/// Inverse of FromTableStyleCellSingleBorderType over the same eight words.
		/// </summary>
		public static SingleBorderType ToTableStyleCellSingleBorderType(string value)
		{
			switch (value)
			{
				case "tsbrdrt":
					return SingleBorderType.Top;
				case "tsbrdrb":
					return SingleBorderType.Bottom;
				case "tsbrdrl":
					return SingleBorderType.Left;
				case "tsbrdrr":
					return SingleBorderType.Right;
				case "tsbrdrh":
					return SingleBorderType.InsideHorizontal;
				case "tsbrdrv":
					return SingleBorderType.InsideVertical;
				case "tsbrdrdgl":
					return SingleBorderType.DiagonalDown;
				case "tsbrdrdgr":
					return SingleBorderType.DiagonalUp;
				default:
					throw new NotImplementedException();
			}
		}

		/// <summary>
		/// Each of the five text directions has its own word, and ToTableCellTextDirection reverses
		/// them exactly.
		/// </summary>
		public static string FromTableCellTextDirection(TableCellTextDirection direction)
		{
			switch (direction)
			{
				case TableCellTextDirection.LeftToRight:
					return "cltxlrtb";
				case TableCellTextDirection.BottomToTop:
					return "cltxbtlr";
				case TableCellTextDirection.TopToBottom:
					return "cltxtbrl";
				case TableCellTextDirection.TopToBottomEastAsian:
					return "cltxtbrlv";
				case TableCellTextDirection.TopToBottomEastAsianLeft:
					return "cltxlrtbv";
				default:
					throw new NotImplementedException();
			}
		}

		/// <summary>
		/// Any word other than the five written by FromTableCellTextDirection throws.
		/// </summary>
		public static TableCellTextDirection ToTableCellTextDirection(string value)
		{
			switch (value)
			{
				case "cltxlrtb":
					return TableCellTextDirection.LeftToRight;
				case "cltxbtlr":
					return TableCellTextDirection.BottomToTop;
				case "cltxtbrl":
					return TableCellTextDirection.TopToBottom;
				case "cltxtbrlv":
					return TableCellTextDirection.TopToBottomEastAsian;
				case "cltxlrtbv":
					return TableCellTextDirection.TopToBottomEastAsianLeft;
				default:
					throw new NotImplementedException();
			}
		}

		/// <summary>
		/// Only the two merge states have words. Any other RtfTableVerticalMergeType value throws.
		/// </summary>
		public static string FromRtfTableVerticalMergeType(RtfTableVerticalMergeType mergeType)
		{
			switch (mergeType)
			{
				case RtfTableVerticalMergeType.FirstCellInMergeRange:
					return "clvmgf";
				case RtfTableVerticalMergeType.MergedWithPrecedingCell:
					return "clvmrg";
				default:
					throw new NotImplementedException();
			}
		}

		/// <summary>
		/// Inverse of FromRtfTableVerticalMergeType.
		/// </summary>
		public static RtfTableVerticalMergeType ToRtfTableVerticalMergeType(string value)
		{
			switch (value)
			{
				case "clvmgf":
					return RtfTableVerticalMergeType.FirstCellInMergeRange;
				case "clvmrg":
					return RtfTableVerticalMergeType.MergedWithPrecedingCell;
				default:
					throw new NotImplementedException();
			}
		}

		/// <summary>
		/// Conditional formats for table styles. The four corner cells use compass-style words, so
		/// TopLeftCell is "tscnwcell" and BottomRightCell is "tscsecell".
		/// </summary>
		public static string FromTableStyleFormatType(TableStyleFormatType formatType)
		{
			switch (formatType)
			{
				case TableStyleFormatType.OddBandedRows:
					return "tscbandhorzodd";
				case TableStyleFormatType.EvenBandedRows:
					return "tscbandhorzeven";
				case TableStyleFormatType.OddBandedColumns:
					return "tscbandvertodd";
				case TableStyleFormatType.EvenBandedColumns:
					return "tscbandverteven";
				case TableStyleFormatType.FirstColumn:
					return "tscfirstcol";
				case TableStyleFormatType.LastColumn:
					return "tsclastcol";
				case TableStyleFormatType.FirstRow:
					return "tscfirstrow";
				case TableStyleFormatType.LastRow:
					return "tsclastrow";
				case TableStyleFormatType.TopLeftCell:
					return "tscnwcell";
				case TableStyleFormatType.TopRightCell:
					return "tscnecell";
				case TableStyleFormatType.BottomLeftCell:
					return "tscswcell";
				case TableStyleFormatType.BottomRightCell:
					return "tscsecell";
				default:
					throw new NotImplementedException();
			}
		}

		/// <summary>
		/// Inverse of FromTableStyleFormatType over the same twelve words.
		/// </summary>
		public static TableStyleFormatType ToTableStyleFormatType(string value)
		{
			switch (value)
			{
				case "tscbandhorzodd":
					return TableStyleFormatType.OddBandedRows;
				case "tscbandhorzeven":
					return TableStyleFormatType.EvenBandedRows;
				case "tscbandvertodd":
					return TableStyleFormatType.OddBandedColumns;
				case "tscbandverteven":
					return TableStyleFormatType.EvenBandedColumns;
				case "tscfirstcol":
					return TableStyleFormatType.FirstColumn;
				case "tsclastcol":
					return TableStyleFormatType.LastColumn;
				case "tscfirstrow":
					return TableStyleFormatType.FirstRow;
				case "tsclastrow":
					return TableStyleFormatType.LastRow;
				case "tscnwcell":
					return TableStyleFormatType.TopLeftCell;
				case "tscnecell":
					return TableStyleFormatType.TopRightCell;
				case "tscswcell":
					return TableStyleFormatType.BottomLeftCell;
				case "tscsecell":
					return TableStyleFormatType.BottomRightCell;
				default:
					throw new NotImplementedException();
			}
		}

		/// <summary>
		/// Codes 0 to 3 stand for Both, Left, Right and Largest in that order, and ToWrapTextType
		/// reverses them.
		/// </summary>
		public static int FromWrapTextType(WrapTextType type)
		{
			switch (type)
			{
				case WrapTextType.Both:
					return 0;
				case WrapTextType.Left:
					return 1;
				case WrapTextType.Right:
					return 2;
				case WrapTextType.Largest:
					return 3;
				default:
					throw new NotImplementedException();
			}
		}

		/// <summary>
		/// Any number outside 0 to 3 throws.
		/// </summary>
		public static WrapTextType ToWrapTextType(int value)
		{
			switch (value)
			{
				case 0:
					return WrapTextType.Both;
				case 1:
					return WrapTextType.Left;
				case 2:
					return WrapTextType.Right;
				case 3:
					return WrapTextType.Largest;
				default:
					throw new NotImplementedException();
			}
		}

		/// <summary>
		/// Never throws: Inline and any unlisted style both give 3. The codes do not follow enum
		/// order; TopAndBottom is 1, Square 2, Tight 4 and Through 5.
		/// </summary>
		public static int FromTextWrappingStyle(TextWrappingStyle style)
		{
			switch (style)
			{
				case TextWrappingStyle.Inline:
					return 3;
				case TextWrappingStyle.TopAndBottom:
					return 1;
				case TextWrappingStyle.Square:
					return 2;
				case TextWrappingStyle.Tight:
					return 4;
				case TextWrappingStyle.Through:
					return 5;
				default:
					// Unlisted styles are written as 3, the same code as Inline.
					return 3;
			}
		}

		/// <summary>
		/// Accepts only 1, 2, 4 and 5. The 3 that FromTextWrappingStyle writes for Inline throws
		/// here, so a caller reading 3 must handle the inline case before calling.
		/// </summary>
		public static TextWrappingStyle ToTextWrappingStyle(int value)
		{
			switch (value)
			{
				case 1:
					return TextWrappingStyle.TopAndBottom;
				case 2:
					return TextWrappingStyle.Square;
				case 4:
					return TextWrappingStyle.Tight;
				case 5:
					return TextWrappingStyle.Through;
				default:
					throw new NotImplementedException();
			}
		}

		/// <summary>
		/// Encodes shape horizontal anchors as codes 0 to 7. LeftMargin and TopLeftCorner share 4,
		/// and ToShapeHorizontalPositionAnchor(4) returns LeftMargin, so TopLeftCorner comes back
		/// as LeftMargin after a round trip.
		/// </summary>
		public static int FromShapeHorizontalPositionAnchor(HorizontalPositionAnchor anchor)
		{
			switch (anchor)
			{
				case HorizontalPositionAnchor.Margin:
					return 0;
				case HorizontalPositionAnchor.Page:
					return 1;
				case HorizontalPositionAnchor.Column:
					return 2;
				case HorizontalPositionAnchor.Character:
					return 3;
				case HorizontalPositionAnchor.LeftMargin:
				case HorizontalPositionAnchor.TopLeftCorner:
					return 4;
				case HorizontalPositionAnchor.RightMargin:
					return 5;
				case HorizontalPositionAnchor.InsideMargin:
					return 6;
				case HorizontalPositionAnchor.OutsideMargin:
					return 7;
				default:
					throw new NotImplementedException();
			}
		}

		/// <summary>
		/// Codes outside 0 to 7 throw. TopLeftCorner is never returned, because 4 maps to
		/// LeftMargin.
		/// </summary>
		public static HorizontalPositionAnchor ToShapeHorizontalPositionAnchor(int value)
		{
			switch (value)
			{
				case 0:
					return HorizontalPositionAnchor.Margin;
				case 1:
					return HorizontalPositionAnchor.Page;
				case 2:
					return HorizontalPositionAnchor.Column;
				case 3:
					return HorizontalPositionAnchor.Character;
				case 4:
					return HorizontalPositionAnchor.LeftMargin;
				case 5:
					return HorizontalPositionAnchor.RightMargin;
				case 6:
					return HorizontalPositionAnchor.InsideMargin;
				case 7:
					return HorizontalPositionAnchor.OutsideMargin;
				default:
					throw new NotImplementedException();
			}
		}

		/// <summary>
		/// Unlike the table word form, Absolute has a code here, 0. Left, Center, Right, Inside and
		/// Outside follow as 1 to 5.
		/// </summary>
		public static int FromShapeHorizontalPositionType(HorizontalPositionType type)
		{
			switch (type)
			{
				case HorizontalPositionType.Absolute:
					return 0;
				case HorizontalPositionType.Left:
					return 1;
				case HorizontalPositionType.Center:
					return 2;
				case HorizontalPositionType.Right:
					return 3;
				case HorizontalPositionType.Inside:
					return 4;
				case HorizontalPositionType.Outside:
					return 5;
				default:
					throw new NotImplementedException();
			}
		}

		/// <summary>
		/// Inverse of FromShapeHorizontalPositionType; codes outside 0 to 5 throw.
		/// </summary>
		public static HorizontalPositionType ToShapeHorizontalPositionType(int value)
		{
			switch (value)
			{
				case 0:
					return HorizontalPositionType.Absolute;
				case 1:
					return HorizontalPositionType.Left;
				case 2:
					return HorizontalPositionType.Center;
				case 3:
					return HorizontalPositionType.Right;
				case 4:
					return HorizontalPositionType.Inside;
				case 5:
					return HorizontalPositionType.Outside;
				default:
					throw new NotImplementedException();
			}
		}

		/// <summary>
		/// Encodes shape vertical anchors as codes 0 to 7. TopMargin and TopLeftCorner share 4, and
		/// reading 4 gives TopMargin.
		/// </summary>
		public static int FromShapeVerticalPositionAnchor(VerticalPositionAnchor anchor)
		{
			switch (anchor)
			{
				case VerticalPositionAnchor.Margin:
					return 0;
				case VerticalPositionAnchor.Page:
					return 1;
				case VerticalPositionAnchor.Paragraph:
					return 2;
				case VerticalPositionAnchor.Line:
					return 3;
				case VerticalPositionAnchor.TopMargin:
				case VerticalPositionAnchor.TopLeftCorner:
					return 4;
				case VerticalPositionAnchor.BottomMargin:
					return 5;
				case VerticalPositionAnchor.InsideMargin:
					return 6;
				case VerticalPositionAnchor.OutsideMargin:
					return 7;
				default:
					throw new NotImplementedException();
			}
		}

		/// <summary>
		/// Codes outside 0 to 7 throw. TopLeftCorner is never returned.
		/// </summary>
		public static VerticalPositionAnchor ToShapeVerticalPositionAnchor(int value)
		{
			switch (value)
			{
				case 0:
					return VerticalPositionAnchor.Margin;
				case 1:
					return VerticalPositionAnchor.Page;
				case 2:
					return VerticalPositionAnchor.Paragraph;
				case 3:
					return VerticalPositionAnchor.Line;
				case 4:
					return VerticalPositionAnchor.TopMargin;
				case 5:
					return VerticalPositionAnchor.BottomMargin;
				case 6:
					return VerticalPositionAnchor.InsideMargin;
				case 7:
					return VerticalPositionAnchor.OutsideMargin;
				default:
					throw new NotImplementedException();
			}
		}

		/// <summary>
		/// Absolute is 0, and Top, Center, Bottom, Inside and Outside follow as 1 to 5.
		/// ToShapeVerticalPositionType reverses them.
		/// </summary>
		public static int FromShapeVerticalPositionType(VerticalPositionType type)
		{
			switch (type)
			{
				case VerticalPositionType.Absolute:
					return 0;
				case VerticalPositionType.Top:
					return 1;
				case VerticalPositionType.Center:
					return 2;
				case VerticalPositionType.Bottom:
					return 3;
				case VerticalPositionType.Inside:
					return 4;
				case VerticalPositionType.Outside:
					return 5;
				default:
					throw new NotImplementedException();
			}
		}

		/// <summary>
		/// Any number outside 0 to 5 throws NotImplementedException.
		/// </summary>
		public static VerticalPositionType ToShapeVerticalPositionType(int value)
		{
			switch (value)
			{
				case 0:
					return VerticalPositionType.Absolute;
				case 1:
					return VerticalPositionType.Top;
				case 2:
					return VerticalPositionType.Center;
				case 3:
					return VerticalPositionType.Bottom;
				case 4:
					return VerticalPositionType.Inside;
				case 5:
					return VerticalPositionType.Outside;
				default:
					throw new NotImplementedException();
			}
		}

		/// <summary>
		/// Never throws. All the margin-like anchors and TopLeftCorner collapse to "shpbxmargin",
		/// while Page and Column keep their own words. Because several anchors collapse, this word
		/// alone cannot recover the exact anchor; FromShapeHorizontalPositionAnchor keeps more of
		/// them apart.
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
				case HorizontalPositionAnchor.TopLeftCorner:
					return "shpbxmargin";
				case HorizontalPositionAnchor.Page:
					return "shpbxpage";
				case HorizontalPositionAnchor.Column:
					return "shpbxcolumn";
				default:
					// The default branch covers Character and any other anchor not listed above,
					// giving the same word as Column.
					return "shpbxcolumn";
			}
		}

		/// <summary>
		/// Never throws. The margin-like anchors and TopLeftCorner collapse to "shpbymargin", Page
		/// and Paragraph keep their own words, and anything else falls back to "shpbypara".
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
				case VerticalPositionAnchor.TopLeftCorner:
					return "shpbymargin";
				case VerticalPositionAnchor.Page:
					return "shpbypage";
				case VerticalPositionAnchor.Paragraph:
					return "shpbypara";
				default:
					// The default branch covers Line and any other unlisted anchor, giving the
					// same word as Paragraph.
					return "shpbypara";
			}
		}

		/// <summary>
		/// Unpacks an integer byte by byte: bits 0–7 become the first Color argument, bits 8–15 the
		/// second and bits 16–23 the third. In the default unchecked context the byte casts drop
		/// everything above each byte. For example, 0x123456 passes 0x56, 0x34 and 0x12.
		/// </summary>
		public static Color ToShapeColor(int value)
		{
			return new Color((byte)value, (byte)(value >> 8), (byte)(value >> 16));
		}

		/// <summary>
		/// Packs R into bits 0–7, G into bits 8–15 and B into bits 16–23, leaving the top byte
		/// zero, so the result is never negative. For example, R 0x56, G 0x34 and B 0x12 give
		/// 0x123456, the same byte layout ToShapeColor reads.
		/// </summary>
		public static int FromShapeColor(Color color)
		{
			return color.B << 16 | color.G << 8 | color.R;
		}

		/// <summary>
		/// Codes 1, 2 and 3 all read as Double, while FromShapeLineStyle writes Double as 1, so 2
		/// and 3 become 1 after a round trip. 4 reads as Triple; negative codes and codes above 4
		/// throw.
		/// </summary>
		public static BorderStyle ToShapeLineStyle(int value)
		{
			switch (value)
			{
				case 0:
					return BorderStyle.Single;
				case 1:
				case 2:
				case 3:
					return BorderStyle.Double;
				case 4:
					return BorderStyle.Triple;
				default:
					throw new NotImplementedException();
			}
		}

		/// <summary>
		/// Only Single, Double and Triple have codes here; dash and dot styles have codes in
		/// FromShapeLineDashing instead, and any other style throws.
		/// </summary>
		public static int FromShapeLineStyle(BorderStyle type)
		{
			switch (type)
			{
				case BorderStyle.Single:
					return 0;
				case BorderStyle.Double:
					return 1;
				case BorderStyle.Triple:
					return 4;
				default:
					throw new NotImplementedException();
			}
		}

		/// <summary>
		/// Codes 0 to 4 map to Single, Dashed, Dotted, DotDash and DotDotDash; any other code
		/// throws.
		/// </summary>
		public static BorderStyle ToShapeLineDashing(int value)
		{
			switch (value)
			{
				case 0:
					return BorderStyle.Single;
				case 1:
					return BorderStyle.Dashed;
				case 2:
					return BorderStyle.Dotted;
				case 3:
					return BorderStyle.DotDash;
				case 4:
					return BorderStyle.DotDotDash;
				default:
					throw new NotImplementedException();
			}
		}

		/// <summary>
		/// Exact inverse of ToShapeLineDashing for the five styles it returns; any other border
		/// style throws.
		/// </summary>
		public static int FromShapeLineDashing(BorderStyle type)
		{
			switch (type)
			{
				case BorderStyle.Single:
					return 0;
				case BorderStyle.Dashed:
					return 1;
				case BorderStyle.Dotted:
					return 2;
				case BorderStyle.DotDash:
					return 3;
				case BorderStyle.DotDotDash:
					return 4;
				default:
					throw new NotImplementedException();
			}
		}

		/// <summary>
		/// Never throws: Rotate90 gives 3, Rotate270 gives 2, and every other direction, not only
		/// Horizontal, gives 0.
		/// </summary>
		public static int FromTextBoxDirection(Document.TextDirection direction)
		{
			if (direction == Document.TextDirection.Rotate90)
				return 3;
			if (direction == Document.TextDirection.Rotate270)
				return 2;
			return 0; // Horizontal
		}

		/// <summary>
		/// Several codes read as the same direction: 0 and 4 as Horizontal, 1, 3 and 5 as Rotate90,
		/// and 2 as Rotate270. FromTextBoxDirection writes only 0, 3 and 2, so reading 1 and
		/// writing it back yields 3.
		/// </summary>
		public static Document.TextDirection ToTextBoxRotation(int value)
		{
			switch (value)
			{
				case 0:
				case 4:
					return Document.TextDirection.Horizontal;
				case 1:
				case 3:
				case 5:
					return Document.TextDirection.Rotate90;
				case 2:
					return Document.TextDirection.Rotate270;
				default:
					throw new NotImplementedException();
			}
		}


		/// <summary>
		/// Looks the name up case-insensitively, so "page" and "PAGE" both give Page. An unknown
		/// name gives FieldType.Unknown instead of throwing. A null name makes the dictionary
		/// lookup throw ArgumentNullException.
		/// </summary>
		public static FieldType ToFieldType(string value)
		{
			FieldType fieldType;
			return (toFieldTypeMap.TryGetValue(value, out fieldType) ? fieldType : FieldType.Unknown);
		}

		/// <summary>
		/// Returns the upper-case name exactly as keyed in toFieldTypeMap, so a field read as
		/// "page" is written back as "PAGE". FieldType.Unknown and any other type not in the table
		/// throw.
		/// </summary>
		public static string FromFieldType(FieldType fieldType)
		{
			string value;
			if (fromFieldTypeMap.TryGetValue(fieldType, out value))
			{
				return value;
			}
			throw new NotImplementedException();
		}

		public static int FromFormFieldTextType(FormTextType type)
		{
			switch (type)
			{
				case FormTextType.RegularText:
					return 0;
				case FormTextType.Number:
					return 1;
				case FormTextType.Date:
					return 2;
				case FormTextType.CurrentDate:
					return 3;
				case FormTextType.CurrentTime:
					return 4;
				case FormTextType.Calculation:
					return 5;
				default:
					throw new NotImplementedException();
			}
		}

		public static FormTextType ToFormFieldTextType(int value)
		{
			switch (value)
			{
				case 0:
					return FormTextType.RegularText;
				case 1:
					return FormTextType.Number;
				case 2:
					return FormTextType.Date;
				case 3:
					return FormTextType.CurrentDate;
				case 4:
					return FormTextType.CurrentTime;
				case 5:
					return FormTextType.Calculation;
				default:
					throw new NotImplementedException();
			}
		}

		/// <summary>
		/// Maps field names to types; the "=" key resolves a formula field to Formula. With the
		/// case-insensitive comparer, two keys that differ only in case count as duplicates, and
		/// the initializer's Add would throw during static initialization. Every later use of the
		/// class would then fail with TypeInitializationException.
		/// </summary>
		private static readonly IDictionary<string, FieldType> toFieldTypeMap = new Dictionary<string, FieldType>(StringComparer.OrdinalIgnoreCase)
		{
			{ "CREATEDATE", FieldType.CreateDate },
			{ "DATE", FieldType.Date },
			{ "EDITTIME", FieldType.EditTime },
			{ "PRINTDATE", FieldType.PrintDate },
			{ "SAVEDATE", FieldType.SaveDate },
			{ "TIME", FieldType.Time },
			{ "COMPARE", FieldType.Compare },
			{ "DOCVARIABLE", FieldType.DocVariable },
			{ "GOTOBUTTON", FieldType.GoToButton },
			{ "IF", FieldType.If },
			{ "MACROBUTTON", FieldType.MacroButton },
			{ "PRINT", FieldType.Print },
			{ "AUTHOR", FieldType.Author },
			{ "COMMENTS", FieldType.Comments },
			{ "DOCPROPERTY", FieldType.DocProperty },
			{ "FILENAME", FieldType.FileName },
			{ "FILESIZE", FieldType.FileSize },
			{ "INFO", FieldType.Info },
			{ "KEYWORDS", FieldType.Keywords },
			{ "LASTSAVEDBY", FieldType.LastSavedBy },
			{ "NUMCHARS", FieldType.NumChars },
			{ "NUMPAGES", FieldType.NumPages },
			{ "NUMWORDS", FieldType.NumWords },
			{ "SUBJECT", FieldType.Subject },
			{ "TEMPLATE", FieldType.Template },
			{ "TITLE", FieldType.Title },
			{ "=", FieldType.Formula },
			{ "ADVANCE", FieldType.Advance },
			{ "EQ", FieldType.Eq },
			{ "SYMBOL", FieldType.Symbol },
			{ "INDEX", FieldType.Index },
			{ "RD", FieldType.RD },
			{ "TA", FieldType.TA },
			{ "TC", FieldType.TC },
			{ "TOA", FieldType.TOA },
			{ "TOC", FieldType.TOC },
			{ "XE", FieldType.XE },
			{ "AUTOTEXT", FieldType.AutoText },
			{ "AUTOTEXTLIST", FieldType.AutoTextList },
			{ "BIBLIOGRAPHY", FieldType.Bibliography },
			{ "CITATION", FieldType.Citation },
			{ "HYPERLINK", FieldType.Hyperlink },
			{ "INCLUDEPICTURE", FieldType.IncludePicture },
			{ "INCLUDETEXT", FieldType.IncludeText },
			{ "LINK", FieldType.Link },
			{ "NOTEREF", FieldType.NoteRef },
			{ "PAGEREF", FieldType.PageRef },
			{ "QUOTE", FieldType.Quote },
			{ "REF", FieldType.Ref },
			{ "STYLEREF", FieldType.StyleRef },
			{ "ADDRESSBLOCK", FieldType.AddressBlock },
			{ "ASK", FieldType.Ask },
			{ "DATABASE", FieldType.Database },
			{ "FILLIN", FieldType.FillIn },
			{ "GREETINGLINE", FieldType.GreetingLine },
			{ "MERGEFIELD", FieldType.MergeField },
			{ "MERGEREC", FieldType.MergeRec },
			{ "MERGESEQ", FieldType.MergeSeq },
			{ "NEXT", FieldType.Next },
			{ "NEXTIF", FieldType.NextIf },
			{ "SET", FieldType.Set },
			{ "SKIPIF", FieldType.SkipIf },
			{ "AUTONUM", FieldType.AutoNum },
			{ "AUTONUMLGL", FieldType.AutoNumLgl },
			{ "AUTONUMOUT", FieldType.AutoNumOut },
			{ "BARCODE", FieldType.BarCode },
			{ "LISTNUM", FieldType.ListNum },
			{ "PAGE", FieldType.Page },
			{ "REVNUM", FieldType.RevNum },
			{ "SECTION", FieldType.Section },
			{ "SECTIONPAGES", FieldType.SectionPages },
			{ "SEQ", FieldType.Seq },
			{ "USERADDRESS", FieldType.UserAddress },
			{ "USERINITIALS", FieldType.UserInitials },
			{ "USERNAME", FieldType.UserName },
			{ "FORMCHECKBOX", FieldType.FormCheckBox },
			{ "FORMDROPDOWN", FieldType.FormDropDown },
			{ "FORMTEXT", FieldType.FormText },
			{ "DISPLAYBARCODE", FieldType.DisplayBarcode },
			{ "MERGEBARCODE", FieldType.MergeBarcode }
		};

		/// <summary>
		/// Reverse of toFieldTypeMap, built from it during static initialization. It relies on
		/// toFieldTypeMap being declared above it, because static initializers run in textual
		/// order; if this field were moved above, it would read null. ToDictionary also throws if
		/// two names map to the same FieldType, so adding a second name for an existing type to
		/// toFieldTypeMap would break initialization.
		/// </summary>
		private static readonly IDictionary<FieldType, string> fromFieldTypeMap = toFieldTypeMap.ToDictionary(pair => pair.Value, pair => pair.Key);
	}
}
