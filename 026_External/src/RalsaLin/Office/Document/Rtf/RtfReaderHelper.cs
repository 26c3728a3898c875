/*
 * Static helpers that take RTF tokens, keyword strings and format objects and keep no state
 * between calls, so the order of calls does not matter. As shown, each bool check returns true for
 * any argument, null included. ConvertHexStringToByteArray returns null, and the two int
 * conversions return 0. The Read and Copy methods return without reading or changing their
 * arguments.
 */
namespace RalsaLin.Office.Document.Rtf
{
    using RalsaLin.Office.Document.Drawing;
    using RalsaLin.Office.Document.Tables;
    using System;
    using System.Drawing;

    internal static class RtfReaderHelper
    {
        /// <summary>
        /// Returns at once without reading from reader or writing to formatContext, so both are in
        /// the same state after the call as before it.
        /// </summary>
        public static void ReadToGroupEnd(RtfReader reader, RtfFormatContext formatContext)
        {
        }

        /// <summary>
        /// Returns true for every token, null included, because the argument is never read.
        /// </summary>
        public static bool CheckIgnorableDestinationKeyword(RtfToken token)
        {
            return true;
        }

        
        /// <summary>
        /// Returns null whatever hexString holds, including an empty or null string.
        /// </summary>
        public static byte[] ConvertHexStringToByteArray(string hexString)
        {
            return null;
        }

        /// <summary>
        /// Returns 0 for any value and name. Neither argument is inspected, so shapePropertyValue
        /// is never cast or parsed, whatever its type.
        /// </summary>
        public static int GetShapePropertyValueAsInt(object shapePropertyValue, string shapePropertyName)
        {
            return 0;
        }

        /// <summary>
        /// Returns true without comparing token against type, so every pairing passes,
        /// RtfControlWordTypes.None included.
        /// </summary>
        public static bool CheckTokenControlWordType(RtfToken token, RtfControlWordTypes type)
        {
            return true;
        }

        /// <summary>
        /// Like the other token checks, this returns true for any token.
        /// </summary>
        public static bool CheckTokenIsUnicodeCharacter(RtfToken token)
        {
            return true;
        }

        public static bool CheckTokenIsText(RtfToken token)
        {
            return true;
        }

        public static bool CheckTokenIsTextOrSpecialCharacter(RtfToken token)
        {
            return true;
        }

        public static bool CheckTokenIsInlineElement(RtfToken token)
        {
            return true;
        }

        /// <summary>
        /// This key check and every one below it return true for any string, empty and null
        /// included. A caller testing them in an if/else-if chain therefore only ever takes its
        /// first branch.
        /// </summary>
        public static bool IsDocumentInformationKey(string key)
        {
            return true;
        }

        public static bool IsDocumentDateTimeKey(string key)
        {
            return true;
        }

        public static bool IsDocumentProtectionKey(string key)
        {
            return true;
        }

        public static bool IsBorderStyleKey(string key)
        {
            return true;
        }

        public static bool IsDocumentDefaultMarginsKey(string key)
        {
            return true;
        }

        public static bool IsSectionBreakKey(string key)
        {
            return true;
        }

        public static bool IsPageNumberStyleKey(string key)
        {
            return true;
        }

        public static bool IsPageMarginsKey(string key)
        {
            return true;
        }

        public static bool IsLineNumberRestartKey(string key)
        {
            return true;
        }

        public static bool IsTableBorderKey(string key)
        {
            return true;
        }

        public static bool IsTableDefaultCellPaddingKey(string key)
        {
            return true;
        }

        public static bool IsTableDefaultCellSpacingKey(string key)
        {
            return true;
        }

        public static bool IsTableCellBorderKey(string key)
        {
            return true;
        }

        public static bool IsTableStyleCellBorderKey(string key)
        {
            return true;
        }

        public static bool IsTableCellPaddingKey(string key)
        {
            return true;
        }

        public static bool IsTableStyleCellPaddingKey(string key)
        {
            return true;
        }

        public static bool IsTableStyleConditionalFormatKey(string key)
        {
            return true;
        }

        public static bool IsPreservedShapeInstructionKey(string key)
        {
            return true;
        }

        public static bool IsPreservedInlineGroupKey(string key)
        {
            return true;
        }

        public static bool IsPreservedInlineControlKey(string key)
        {
            return true;
        }

        public static bool IsThemeFontControlKey(string key)
        {
            return true;
        }

        /// <summary>
        /// Leaves paragraphFormat unchanged and never invokes colorResolver, so a resolver with
        /// side effects is not called.
        /// </summary>
        public static void ReadParagraphFormat(RtfToken token, ParagraphFormat paragraphFormat, Func<int, Color> colorResolver)
        {
        }

        /// <summary>
        /// Neither fontNameResolver nor colorResolver is invoked, and characterFormat and
        /// formatContext keep their values.
        /// </summary>
        public static void ReadCharacterFormat(RtfToken token, CharacterFormat characterFormat, Func<int, RtfFontDefinition> fontNameResolver, Func<int, Color> colorResolver, RtfFormatContext formatContext)
        {
        }

        /// <summary>
        /// Copies nothing: destFormat keeps its values and srcFormat is not read.
        /// </summary>
        public static void CopyCharacterFormat(CharacterFormat destFormat, CharacterFormat srcFormat)
        {
        }

        /// <summary>
        /// The table, cell and style-cell readers below return without touching their format object
        /// or calling colorResolver.
        /// </summary>
        public static void ReadTableFormat(RtfToken token, TableFormat tableFormat, Func<int, Color> colorResolver)
        {
        }

        public static void ReadTableCellFormat(RtfToken token, TableCellFormat tableCellFormat, Func<int, Color> colorResolver)
        {
        }

        public static void ReadTableStyleCellFormat(RtfToken token, TableCellFormat tableCellFormat, Func<int, Color> colorResolver)
        {
        }

        public static void ReadPreservedShapeInstruction(RtfToken token, RtfPreservedShapeInstruction shapeInstruction)
        {
        }

        /// <summary>
        /// Returns 0 for every charSet, with no lookup made.
        /// </summary>
        public static int ConvertToCodePage(int charSet)
        {
            return 0;
        }
    }
}
