/*
 * Supplies the English error text for PDF content-stream code. Fixed messages are constants, and
 * messages that report counts, operand indexes, types, resources or color spaces are static
 * methods that fill numbered placeholders through Format. Each method takes its values in the
 * order the sentence uses them, except InvalidColorantCount, which reorders its inputs. The class
 * is abstract and declares only constants and static methods, so it cannot be instantiated
 * directly and its members are used by type name.
 */
using System.Collections;
using RalsaLin.Office.Pdf.Content.Colors;
using static RalsaLin.Office.Messages;

namespace RalsaLin.Office.Pdf.Content
{
	/// <summary>
	/// Deriving from Pdf.Messages makes the base class's static members reachable through this
	/// class name as well, so content code can use one name for both sets of messages.
	/// </summary>
	internal abstract class Messages : Pdf.Messages
	{
		/// <summary>
		/// Reported when operands remain after the last token of a content stream, since in content
		/// streams each operator follows its operands.
		/// </summary>
		public const string MissingOperator =
			"There are operands without the operator at the end of the PDF content stream.";

		public const string NotAtLeastOneOperand = "The operation does not have at least one operand.";

		public const string InvalidColorOperation = "The color-related operation is not allowed.";

		public const string InvalidGraphicsStateColorEntries =
			"The graphics state contains color-related entries that are not allowed.";

		/// <summary>
		/// The three inline-image dictionary errors cover the ways reading can stop before the ID
		/// operator is complete: end of input, a character other than 'D' where ID is expected, and
		/// no whitespace after ID.
		/// </summary>
		public const string InvalidInlineImageDictionaryEnd =
			"End-of-file was reached before inline image dictionary was read entirely.";

		public const string InvalidInlineImageDictionaryEnd2 =
			"Missing 'D' character to end the reading of inline image dictionary (ID operator).";

		public const string InvalidInlineImageDictionaryEnd3 =
			"Missing whitespace character to end the reading of inline image dictionary (ID operator).";

		public const string InvalidInlineImageDictionaryCharacter =
			"Invalid character was detected while reading an inline image dictionary.";

		public const string InvalidInlineImageDataEnd =
			"End-of-file was reached before inline image data was read entirely.";

		/// <summary>
		/// A subpath can belong to only one PdfSubpathCollection at a time, and the text tells the
		/// caller to add a clone instead.
		/// </summary>
		public const string InvalidSubpath =
			"Subpath is already contained in some PdfSubpathCollection. Use PdfSubpath.Clone() to create a copy that is not contained in any PdfSubpathCollection.";

		/// <summary>
		/// This text and the next give the same inline-image restriction, one worded for an image
		/// passed in and one for an image being made inline.
		/// </summary>
		public const string InvalidImageContentImageInline =
			"The specified image cannot be used as an inline image because either its stream dictionary has indirect descendants or it has stream filters that are not supported in inline images (JPXDecode or JBIG2Decode).";

		public const string InvalidImageContentIsInline =
			"The image cannot be made inline because either its stream dictionary has indirect descendants or it has stream filters that are not supported in inline images (JPXDecode or JBIG2Decode).";

		public const string InvalidPatternUncolored = "The pattern is uncolored.";

		public const string InvalidPatternColored = "The pattern is colored.";

		public const string ValueIsEmpty = "Value is empty.";

		/// <summary>
		/// The text states the required call order: BeginSubpath comes before any method that needs
		/// a current subpath.
		/// </summary>
		public const string NoSubpath =
			"The PdfPathContent doesn't contain any PdfSubpath. Use BeginSubpath method before using the current method.";

		public const string NotDeviceFamilyColorSpace =
			"Color's space is not device color space (PdfColorSpace.DeviceGray, PdfColorSpace.DeviceRGB, or PdfColorSpace.DeviceCMYK).";

		/// <summary>
		/// Parameters are object, so any value can be passed. Format fills {0} and {1} in argument
		/// order, so count 2 with expectedCount 3 gives "The operation has 2 instead of 3
		/// operands."
		/// </summary>
		public static string InvalidNumberOfOperands(object count, object expectedCount) =>
			Format("The operation has {0} instead of {1} operands.", count, expectedCount);

		public static string NotOneOperand(object count) =>
			Format("The operation has {0} instead of one operand.", count);

		public static string InvalidStateOperation(object value) =>
			Format("The operation is not allowed in {0}.", value);

		public static string MissingOperation(object @operator) =>
			Format("The operation with operator {0} is missing.", @operator);

		public static string InvalidEndOperator(object operator0, object operator1) =>
			Format("The operator {0} does not have the matching {1} operator.", operator0, operator1);

		public static string InvalidOperandType(object index, object type, object expectedType) =>
			Format("The operation has an operand at index {0} of type {1} instead of type {2}.", index, type,
				expectedType);

		public static string OperandLessThan(object index, object value) =>
			Format("The operation has an operand at index {0} that is less than {1}.", index, value);

		public static string OperandLessThanOrEqualTo(object index, object value) =>
			Format("The operation has an operand at index {0} that is less than or equal to {1}.", index, value);

		/// <summary>
		/// With index 1, valueMin 0 and valueMax 1, the text reads "...operand at index 1 that is
		/// less than 0 or greater than 1."
		/// </summary>
		public static string OperandOutOfRange(object index, object valueMin, object valueMax) =>
			Format("The operation has an operand at index {0} that is less than {1} or greater than {2}.", index,
				valueMin, valueMax);

		public static string OperandIsNot(object index, object value) =>
			Format("The operation has an operand at index {0} that is not {1}.", index, value);

		public static string OperandArrayItemLessThan(object index, object itemIndex, object value) =>
			Format("The operation has an array operand at index {0} whose item at index {1} is less than {2}.",
				index, itemIndex, value);

		public static string OperandArrayItemInvalidType(object index, object itemIndex, object type,
			object expectedType) =>
			Format(
				"The operation has an array operand at index {0} whose item at index {1} of type {2} instead of type {3}.",
				index, itemIndex, type, expectedType);

		public static string OperandArrayItemsAllEqualTo(object index, object value) =>
			Format("The operation has an array operand at index {0} whose all items are {1}.", index, value);

		public static string InvalidOperandNonExistingResource(object index, object subdictionary) =>
			Format(
				"The operation has an operand at index {0} that references a non-existing resource in the {1} subdictionary of the current resource dictionary.",
				index, subdictionary);

		public static string InvalidOperandResourceType(object index, object subdictionary, object type,
			object expectedType) =>
			Format(
				"The operation has an operand at index {0} that references a resource in the {1} subdictionary of the current resource dictionary whose type is {2} instead of {3}.",
				index, subdictionary, type, expectedType);

		public static string InvalidOperandResourceTypeEntry(object index, object subdictionary, object expectedType) =>
			Format(
				"The operation has an operand at index {0} that references a resource in the {1} subdictionary of the current resource dictionary whose type entry is not {2}.",
				index, subdictionary, expectedType);

		/// <summary>
		/// The expected subtypes are passed through Join with the ", " separator before formatting,
		/// so they fill the single {3} placeholder.
		/// </summary>
		public static string InvalidOperandResourceSubtypeEntry(object index, object subdictionary, object subtype,
			IEnumerable expectedSubtypes) =>
			Format(
				"The operation has an operand at index {0} that references a resource in the {1} subdictionary of the current resource dictionary whose subtype entry is {2} instead of {3}.",
				index, subdictionary, subtype, Join(expectedSubtypes, ", ", false));

		/// <summary>
		/// Placeholder order differs from parameter order: {0} is the color space, {1} its
		/// ColorantCount and {2} the colorantCount argument. A space with 3 colorants given 4 reads
		/// "...supports 3 colorants and the number of the colorants specified is 4."
		/// </summary>
		public static string InvalidColorantCount(int colorantCount, PdfColorSpace colorSpace) =>
			Format(
				"Invalid number of colorants specified. Color space '{0}' supports {1} colorants and the number of the colorants specified is {2}.",
				colorSpace, colorSpace.ColorantCount, colorantCount);

		/// <summary>
		/// Unlike InvalidColorantCount, these two report a color space family rather than a
		/// specific PdfColorSpace.
		/// </summary>
		public static string InvalidColorSpaceMustBe(PdfColorSpaceFamily actual, PdfColorSpaceFamily expected) =>
			Format("Invalid color space '{0}'. Color space must be '{1}'.", actual, expected);

		public static string InvalidColorSpaceCantBe(PdfColorSpaceFamily actual) =>
			Format("Color space cannot be '{0}'.", actual);
	}
}
