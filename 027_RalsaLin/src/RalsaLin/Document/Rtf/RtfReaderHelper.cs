using System;
using System.Collections.Generic;
using System.Globalization;
using System.Linq;
using RalsaLin.Document.Tables;

namespace RalsaLin.Document.Rtf
{
    /// <summary>
    /// Class responsible for assisting RTF document to DOM conversion.
    /// </summary>
    internal static class RtfReaderHelper
    {
        #region Constants

        /// <summary>
        /// Default font size in points.
        /// </summary>
        public const int DefaultFontSize = 12;

        /// <summary>
        /// Initial level of nesting. This forces the assumption that no assumption can be made about the RTF text structure.
        /// </summary>
        public const int DefaultNestingLevel = 1;

        public const int DefaultWrapTextDistanceLeftAndRight = 114305;

        public const int DefaultTextBoxMarginLeftAndRight = 91440;

        public const int DefaultTextBoxMarginTopAndBottom = 45720;

        /// <summary>
        /// Default character set is Eastern European.
        /// </summary>
        public const int DefaultCharset = 238;

        /// <summary>
        /// Default number of bytes that follows after a character specified by \uN control word.
        /// </summary>
        public const int DefaultNumberOfBytesAfterUnicodeChar = 1;

        public const string Separator = ";";

        private const int noproofCulture = 0x400;

        #endregion

        #region Methods

        /// <summary>
        /// Reads tokens from <see cref="RtfReader"/> until end of an RTF group or EOF is found.
        /// </summary>
        /// <param name="reader"><see cref="RtfReader"/> to read from.</param>
        /// <param name="formatContext"><see cref="RtfFormatContext"/> to use in case an error occurred.</param>
        public static void ReadToGroupEnd(RtfReader reader, RtfFormatContext formatContext)
        {
            if (reader == null)
                throw new ArgumentNullException("reader");

            if (formatContext == null)
                throw new ArgumentNullException("formatContext");

            // Counts nesting relative to the current position, so the caller is expected to sit
            // inside the group being skipped. Nested groups raise the level and their own closing
            // braces lower it again, so only the brace that closes the enclosing group drives the
            // level below zero. Example: tokens "{ a } }" go 1, 0, -1, and the loop stops on the
            // second closing brace.
            int nestingLevel = 0;
            // On EOF the loop ends without calling ExitScope, so an unbalanced document leaves the
            // format scope open and the reader sits on EOF.
            while (reader.CurrentToken.Type != RtfTokenType.Eof)
            {
                if (reader.CurrentToken.Type == RtfTokenType.GroupStart)
                    nestingLevel++;
                else if (reader.CurrentToken.Type == RtfTokenType.GroupEnd)
                {
                    // A negative level means the enclosing group has ended. Its scope is popped
                    // here so that character and paragraph state returns to what the parent group
                    // had.
                    nestingLevel--;
                    if (nestingLevel < 0)
                    {
                        formatContext.ExitScope();
                        // The closing brace is consumed before returning, so the caller continues
                        // with the first token after the skipped group rather than meeting the
                        // brace again.
                        reader.ReadToken(); //bypass the end group token
                        return;
                    }
                }
                reader.ReadToken();
            }
        }

        /// <summary>
        /// Determines whether the specified token is an ignorable destination keyword.
        /// </summary>
        /// <param name="token">RTF token to check.</param>
        /// <returns><c>true</c> if the token represents an ignorable destination keyword; otherwise, <c>false</c>.</returns>
        public static bool CheckIgnorableDestinationKeyword(RtfToken token)
        {
            if (token == null)
                throw new ArgumentNullException("token");

            // The && binds tighter than ||, so a token is rejected if it is neither a control word
            // nor an ignorable destination, or if its whole control-word type falls within
            // NotSupported. Only keys that pass both tests reach the switch.
            if (token.Type != RtfTokenType.ControlWord && token.Type != RtfTokenType.IgnorableDestination
                || CheckTokenControlWordType(token, RtfControlWordTypes.NotSupported)) return false;

            switch (token.Key)
            {
                // These destinations carry alternate or generated content, such as a result, a
                // fallback picture or list text, and this content is already represented elsewhere
                // in the document. Reading them as well would duplicate text in the model.
                case "shprslt":
                case "nonshppict":
                case "listtext":
                case "lfolevel":
                case "nonesttables":
                case "listname":
                case "pntext":
                    return true;
                default:
                    return false;
            }
        }

        /// <summary>
        /// Converts hexadecimal string to byte array.
        /// </summary>
        /// <param name="hexString">Hexadecimal string to convert.</param>
        /// <returns>Byte array from hexadecimal string.</returns>
        public static byte[] ConvertHexStringToByteArray(string hexString)
        {
            // A null string is reported with the same even-length message and ArgumentException,
            // not ArgumentNullException. An empty string passes and yields an empty array.
            if (hexString == null || hexString.Length % 2 != 0)
                throw new ArgumentException("Hexadecimal string must contain an even number of characters.", "hexString");

            // Two hex digits make one byte. Example: "0AFF" has length 4 and becomes { 0x0A, 0xFF
            // }.
            byte[] bytes = new byte[hexString.Length / 2];
            for (int i = 0; i < hexString.Length; i += 2)
            {
                // Convert.ToByte with base 16 accepts both upper- and lower-case digits. It throws
                // FormatException on any non-hex pair, so bad input aborts rather than being
                // skipped.
                bytes[i / 2] = Convert.ToByte(hexString.Substring(i, 2), 16);
            }
            return bytes;
        }

        /// <summary>
        /// Shape property values arrive as objects but must hold a string that parses as Int32.
        /// Anything else, including a boxed int or a value outside the Int32 range, throws, and the
        /// message names the property.
        /// </summary>
        public static int GetShapePropertyValueAsInt(object shapePropertyValue, string shapePropertyName)
        {
            Int32 intValue;
            //shapePropertyValue must be convertible to Int32
            string stringValue = shapePropertyValue as string;
            // Int32.TryParse uses the current culture here, so the accepted sign and whitespace
            // rules follow the thread culture.
            if (stringValue == null || !Int32.TryParse(stringValue, out intValue))
                throw new InvalidOperationException(string.Format(CultureInfo.InvariantCulture, "Shape property named '{0}' has invalid type of value.", shapePropertyName));
            return intValue;
        }

        /// <summary>
        /// Checks if the specified <see cref="RtfToken"/> contains specified <see cref="RtfControlWordTypes"/>.
        /// </summary>
        /// <param name="token">Token to check.</param>
        /// <param name="type">Type to check.</param>
        /// <returns><c>true</c> if the token is RTF control word with the specified type; otherwise, <c>false</c>.</returns>
        public static bool CheckTokenControlWordType(RtfToken token, RtfControlWordTypes type)
        {
            if (token == null)
                throw new ArgumentNullException("token");

            RtfControlWordBaseToken controlWord = token as RtfControlWordBaseToken;
            // This is true only when every flag of the token's own type is contained in the type
            // being tested, a subset test rather than an overlap test. Passing a combined mask
            // therefore matches tokens whose type lies wholly inside it. A token whose type is
            // zero matches any mask.
            return (controlWord != null && ((controlWord.ControlWordType & type) == controlWord.ControlWordType));
        }

        public static bool CheckTokenIsUnicodeCharacter(RtfToken token)
        {
            if (token == null)
                throw new ArgumentNullException("token");

            return CheckTokenControlWordType(token, RtfControlWordTypes.SpecialCharacter) && "u".Equals(token.Key);
        }
        public static bool CheckTokenIsText(RtfToken token)
        {
            if (token == null)
                throw new ArgumentNullException("token");

            // Separators and control symbols count as text because they produce characters in the
            // output rather than formatting.
            return CheckTokenIsUnicodeCharacter(token) ||
                token.Type == RtfTokenType.Text ||
                token.Type == RtfTokenType.ControlSymbol ||
                token.Type == RtfTokenType.Separator ||
                CheckTokenControlWordType(token, RtfControlWordTypes.TextSpecialCharacter);
        }
        public static bool CheckTokenIsTextOrSpecialCharacter(RtfToken token)
        {
            if (token == null)
                throw new ArgumentNullException("token");

            // This is wider than CheckTokenIsText: any special-character control word is accepted,
            // including those that do not yield text themselves.
            return CheckTokenControlWordType(token, RtfControlWordTypes.SpecialCharacter) ||
                CheckTokenIsText(token);
        }

        /// <summary>
        /// Determines whether the specified token should be treated as inline group.
        /// </summary>
        /// <param name="token">RTF token to check.</param>
        public static bool CheckTokenIsInlineElement(RtfToken token)
        {
            if (token == null)
                throw new ArgumentNullException("token");

            // Pictures, shapes, fields, bookmarks and preserved inline words are kept in the
            // running paragraph instead of being treated as separate blocks. The key tests compare
            // strings by ordinal equality and are case-sensitive.
            return token.Key == "pict" || token.Key == "shppict" || token.Key == "shp" || token.Key == "field" ||
                //the preserved control words should inserted in document model
                CheckTokenControlWordType(token, RtfControlWordTypes.Bookmarks) || CheckTokenControlWordType(token, RtfControlWordTypes.PreservedInline) || CheckTokenIsTextOrSpecialCharacter(token);
        }

        /// <summary>
        /// Determines whether the specified key is document information key.
        /// </summary>
        /// <param name="key">Key to check.</param>
        public static bool IsDocumentInformationKey(string key)
        {
            // These keys all belong to the document information group. The match is exact and
            // case-sensitive, and a null key returns false.
            switch (key)
            {
                case "title": //document title
                case "subject":
                case "author":
                case "manager":
                case "company":
                case "operator":
                case "category":
                case "keywords":
                case "comment":
                case "hlinkbase":
                case "creatim": //creation time
                case "revtim": //revision time
                case "passwordhash":
                    return true;
                default:
                    return false;
            }
        }

        /// <summary>
        /// Determines whether the specified key is document date or time key.
        /// </summary>
        /// <param name="key">Key to check.</param>
        public static bool IsDocumentDateTimeKey(string key)
        {
            // These are the parts of the dates stored under creatim and revtim.
            return key == "yr" || key == "mo" || key == "dy" || key == "hr" || key == "min" || key == "sec";
        }

        /// <summary>
        /// Determines whether the specified key is document protection key.
        /// </summary>
        /// <param name="key">Key to check.</param>
        public static bool IsDocumentProtectionKey(string key)
        {
            return key == "revprot" || key == "annotprot" || key == "formprot" || key == "readprot";
        }

        /// <summary>
        /// Determines whether the specified key is header table key.
        /// </summary>
        /// <param name="key">Key to check.</param>
        public static bool IsHeaderTableKey(string key)
        {
            return key == "fonttbl" || key == "colortbl" || key == "stylesheet" || key == "listtable" || key == "listoverridetable";
        }

        /// <summary>
        /// Determines whether the specified key is border style key.
        /// </summary>
        /// <param name="key">Key to check.</param>
        public static bool IsBorderStyleKey(string key)
        {
            switch (key)
            {
                case "brdrs":
                case "brdrdb":
                case "brdrdot":
                case "brdrdash":
                case "brdrdashsm":
                case "brdrdashd":
                case "brdrdashdd":
                case "brdrtriple":
                case "brdrwavy":
                case "brdrwavydb":
                case "brdroutset":
                case "brdremboss":
                case "brdrengrave":
                case "brdrdashdotstr":
                case "brdrnone":
                    return true;
                default:
                    return false;
            }
        }

        /// <summary>
        /// Determines whether the specified key is document default margins key.
        /// </summary>
        /// <param name="key">Key to check.</param>
        public static bool IsDocumentDefaultMarginsKey(string key)
        {
            return key == "margl" || key == "margr" || key == "margt" || key == "margb" || key == "gutter";
        }

        /// <summary>
        /// Determines whether the specified key is document footnote key.
        /// </summary>
        /// <param name="key">Key to check.</param>
        public static bool IsDocumentFootnoteKey(string key)
        {
            switch (key)
            {
                // Both document-wide footnote and endnote placement keys are grouped here. The
                // "aftn" variants are handled separately by IsDocumentEndnoteKey.
                case "ftnstart": //footnote properties
                case "ftnrestart":
                case "ftnrstpg":
                case "ftnrstcont":
                case "ftnnar":
                case "ftnnalc":
                case "ftnnauc":
                case "ftnnrlc":
                case "ftnnruc":
                case "ftnnchi":
                case "ftnncnum":
                case "ftnbj":
                case "ftntj":
                case "endnotes": //endnote properties
                case "enddoc":
                    return true;
                default:
                    return false;
            }
        }

        /// <summary>
        /// Determines whether the specified key is document endnote key.
        /// </summary>
        /// <param name="key">Key to check.</param>
        public static bool IsDocumentEndnoteKey(string key)
        {
            switch (key)
            {
                case "aftnstart":
                case "aftnrestart":
                case "aftnrstcont":
                case "aftnnar":
                case "aftnnalc":
                case "aftnnauc":
                case "aftnnrlc":
                case "aftnnruc":
                case "aftnnchi":
                case "aftnncnum":
                case "aftnbj":
                case "aftntj":
                case "aendnotes":
                case "aenddoc":
                    return true;
                default:
                    return false;
            }
        }

        /// <summary>
        /// Determines whether the specified key is section footnote key.
        /// </summary>
        /// <param name="key">Key to check.</param>
        public static bool IsSectionFootnoteKey(string key)
        {
            switch (key)
            {
                case "sftnstart":
                case "sftnrstpg":
                case "sftnrestart":
                case "sftnrstcont":
                case "sftnnar":
                case "sftnnalc":
                case "sftnnauc":
                case "sftnnrlc":
                case "sftnnruc":
                case "sftnnchi":
                case "sftnncnum":
                case "sftnbj":
                case "sftntj":
                    return true;
                default:
                    return false;
            }
        }

        /// <summary>
        /// Determines whether the specified key is section endnote key.
        /// </summary>
        /// <param name="key">Key to check.</param>
        public static bool IsSectionEndnoteKey(string key)
        {
            switch (key)
            {
                case "saftnstart":
                case "saftnrestart":
                case "saftnrstcont":
                case "saftnnar":
                case "saftnnalc":
                case "saftnnauc":
                case "saftnnrlc":
                case "saftnnruc":
                case "saftnnchi":
                case "saftnncnum":
                    return true;
                default:
                    return false;
            }
        }

        /// <summary>
        /// Determines whether the specified key is section break key.
        /// </summary>
        /// <param name="key">Key to check.</param>
        public static bool IsSectionBreakKey(string key)
        {
            return key == "sbknone" || key == "sbkpage" || key == "sbkeven" || key == "sbkodd";
        }

        /// <summary>
        /// Determines whether the specified key is page number key.
        /// </summary>
        /// <param name="key">Key to check.</param>
        public static bool IsPageNumberStyleKey(string key)
        {
            return key == "pgndec" || key == "pgnucrm" || key == "pgnlcrm" || key == "pgnucltr" || key == "pgnlcltr";
        }

        /// <summary>
        /// Determines whether the specified key is page margin key.
        /// </summary>
        /// <param name="key">Key to check.</param>
        public static bool IsPageMarginsKey(string key)
        {
            switch (key)
            {
                case "marglsxn":
                case "margrsxn":
                case "margtsxn":
                case "margbsxn":
                case "guttersxn":
                case "headery":
                case "footery":
                    return true;
                default:
                    return false;
            }
        }

        /// <summary>
        /// Determines whether the specified key is line number restart key.
        /// </summary>
        /// <param name="key">Key to check.</param>
        public static bool IsLineNumberRestartKey(string key)
        {
            return key == "linerestart" || key == "lineppage" || key == "linecont";
        }

        /// <summary>
        /// Determines whether the specified key is page border key.
        /// </summary>
        /// <param name="key">Key to check.</param>
        public static bool IsPageBorderKey(string key)
        {
            return key == "pgbrdrt" || key == "pgbrdrl" || key == "pgbrdrb" || key == "pgbrdrr";
        }

        /// <summary>
        /// Determines whether the specified key is paragraph border key.
        /// </summary>
        /// <param name="key">Key to check.</param>
        public static bool IsParagraphBorderKey(string key)
        {
            return key == "brdrt" || key == "brdrl" || key == "brdrb" || key == "brdrr";
        }

        /// <summary>
        /// Determines whether the specified key is table border key.
        /// </summary>
        /// <param name="key">Key to check.</param>
        public static bool IsTableBorderKey(string key)
        {
            return key == "trbrdrl" || key == "trbrdrr" || key == "trbrdrt" || key == "trbrdrb" || key == "trbrdrh" || key == "trbrdrv";
        }

        /// <summary>
        /// Determines whether the specified key is table default cell padding key.
        /// </summary>
        /// <param name="key">Key to check.</param>
        public static bool IsTableDefaultCellPaddingKey(string key)
        {
            switch (key)
            {
                case "trpaddl":
                case "trpaddr":
                case "trpaddt":
                case "trpaddb":
                case "trpaddfl":
                case "trpaddfr":
                case "trpaddft":
                case "trpaddfb":
                    return true;
                default:
                    return false;
            }
        }

        /// <summary>
        /// Determines whether the specified key is table default cell spacing key.
        /// </summary>
        /// <param name="key">Key to check.</param>
        public static bool IsTableDefaultCellSpacingKey(string key)
        {
            switch (key)
            {
                case "trspdl":
                case "trspdr":
                case "trspdt":
                case "trspdb":
                case "trspdfl":
                case "trspdfr":
                case "trspdft":
                case "trspdfb":
                    return true;
                default:
                    return false;
            }
        }

        /// <summary>
        /// Determines whether the specified key is table cell border key.
        /// </summary>
        /// <param name="key">Key to check.</param>
        public static bool IsTableCellBorderKey(string key)
        {
            // The diagonal keys cldglu and cldgll are counted as cell borders so that they are
            // read through the same border path.
            return key == "clbrdrl" || key == "clbrdrr" || key == "clbrdrt" || key == "clbrdrb" || key == "cldglu" || key == "cldgll";
        }

        /// <summary>
        /// Determines whether the specified key is table style cell border key.
        /// </summary>
        /// <param name="key">Key to check.</param>
        public static bool IsTableStyleCellBorderKey(string key)
        {
            switch (key)
            {
                case "tsbrdrl":
                case "tsbrdrr":
                case "tsbrdrt":
                case "tsbrdrb":
                case "tsbrdrh":
                case "tsbrdrv":
                case "tsbrdrdgl":
                case "tsbrdrdgr":
                    return true;
                default:
                    return false;
            }
        }

        /// <summary>
        /// Determines whether the specified key is table cell padding key.
        /// </summary>
        /// <param name="key">Key to check.</param>
        public static bool IsTableCellPaddingKey(string key)
        {
            switch (key)
            {
                case "clpadl":
                case "clpadr":
                case "clpadt":
                case "clpadb":
                case "clpadfl":
                case "clpadfr":
                case "clpadft":
                case "clpadfb":
                    return true;
                default:
                    return false;
            }
        }

        /// <summary>
        /// Determines whether the specified key is table style cell padding key.
        /// </summary>
        /// <param name="key">Key to check.</param>
        public static bool IsTableStyleCellPaddingKey(string key)
        {
            switch (key)
            {
                case "tscellpaddl":
                case "tscellpaddr":
                case "tscellpaddt":
                case "tscellpaddb":
                case "tscellpaddfl":
                case "tscellpaddfr":
                case "tscellpaddft":
                case "tscellpaddfb":
                    return true;
                default:
                    return false;
            }
        }

        /// <summary>
        /// Determines whether the specified key is table style condition format key.
        /// </summary>
        /// <param name="key">Key to check.</param>
        public static bool IsTableStyleConditionalFormatKey(string key)
        {
            switch (key)
            {
                case "tscfirstrow":
                case "tsclastrow":
                case "tscfirstcol":
                case "tsclastcol":
                case "tscbandhorzodd":
                case "tscbandhorzeven":
                case "tscbandvertodd":
                case "tscbandverteven":
                case "tscnwcell":
                case "tscnecell":
                case "tscswcell":
                case "tscsecell":
                    return true;
                default:
                    return false;
            }
        }

        /// <summary>
        /// Determines whether the specified key is preserved shape instruction key.
        /// </summary>
        /// <param name="key">Key to check.</param>
        public static bool IsPreservedShapeInstructionKey(string key)
        {
            switch (key)
            {
                case "shpleft":
                case "shptop":
                case "shpright":
                case "shpbottom":
                case "shplid":
                case "shpz":
                case "shplockanchor":
                case "shpfhdr":
                case "shpbxpage":
                case "shpbxmargin":
                case "shpbxcolumn":
                case "shpbxignore":
                case "shpbypage":
                case "shpbymargin":
                case "shpbypara":
                case "shpbyignore":
                case "shpwr":
                case "shpwrk":
                case "shpfblwtxt":
                    return true;
                default:
                    return false;
            }
        }

        /// <summary>
        /// Determines whether the specified key is preserved inline group key.
        /// </summary>
        /// <param name="key">Key to check.</param>
        public static bool IsPreservedInlineGroupKey(string key)
        {
            // Groups with these keys are kept as preserved content, not interpreted, so they
            // survive into the model intact.
            switch (key)
            {
                case "htmltag":
                case "atrfstart":
                case "atrfend":
                case "atnid":
                case "atnauthor":
                case "annotation":
                case "atntime":
                case "atnicn":
                case "xmlopen":
                case "shpgrp":
                    return true;
                default:
                    return false;
            }
        }

        /// <summary>
        /// Determines whether the specified key is preserved inline control key.
        /// </summary>
        /// <param name="key">Key to check.</param>
        public static bool IsPreservedInlineControlKey(string key)
        {
            // These tab and annotation-reference words carry no text of their own but still have
            // to keep their position inside the paragraph.
            switch (key)
            {
                //tab characters
                case "pmartabql":
                case "pmartabqr":
                case "pmartabqc":
                case "ptablmdot":
                case "ptabluscore":
                case "ptablminus":
                case "ptabldot":
                case "ptablnone":
                case "pindtabql":
                case "pindtabqr":
                case "pindtabqc":
                    //other control words
                case "chatn":
                    return true;
                default:
                    return false;
            }
        }

        /// <summary>
        /// Determines whether the specified key is theme font.
        /// </summary>
        /// <param name="key">Key to check.</param>
        public static bool IsThemeFontControlKey(string key)
        {
            switch (key)
            {
                case "fhimajor":
                case "fhiminor":
                case "fdbmajor":
                case "fdbminor":
                case "flomajor":
                case "flominor":
                case "fbimajor":
                case "fbiminor":
                    return true;
                default:
                    return false;
            }
        }

        /// <summary>
        /// Reads the specified RTF token to set specific paragraph format.
        /// </summary>
        /// <param name="token">RTF token to interpret.</param>
        /// <param name="paragraphFormat">Paragraph format to set.</param>
        /// <param name="colorResolver">Color resolver to use.</param>
        public static void ReadParagraphFormat(RtfToken token, ParagraphFormat paragraphFormat, Func<int, Color> colorResolver)
        {
            if (token == null)
                throw new ArgumentNullException("token");

            if (paragraphFormat == null)
                throw new ArgumentNullException("paragraphFormat");

            if (colorResolver == null)
                throw new ArgumentNullException("colorResolver");

            // Keys that this method does not recognise fall through and leave the format
            // unchanged, so it can be called with any token.
            switch (token.Key)
            {
                case "rtlpar":
                case "ltrpar":
                    // This should be read before the alignment words. The alignment conversion
                    // below depends on the current RightToLeft value.
                    paragraphFormat.RightToLeft = token.Key == "rtlpar";
                    break;
                case "ql":
                case "qc":
                case "qr":
                case "qj":
                    // The alignment is resolved against the direction already set on this
                    // paragraph, so "ql" and "qr" may map differently in right-to-left paragraphs.
                    paragraphFormat.Alignment = RtfConvert.ToParagraphHorizontalAlignment(token.Key, paragraphFormat.RightToLeft);
                    break;
                case "outlinelevel":
                    // A missing parameter gives level 0.
                    paragraphFormat.OutlineLevel = (OutlineLevel)(int)(token.NumericParameter != null ? RtfConvert.ToOutlineLevel(token.NumericParameter.Value) : 0);
                    break;
                case "li":
                case "lin":
                    // "li" and "lin" both write the same left indent, so whichever comes last in
                    // the token stream wins. A missing parameter gives 0.
                    paragraphFormat.LeftIndentationInternal = RtfUtilities.FromRtfUnit(token.NumericParameter ?? 0, RtfUnit.Twips);
                    break;
                case "culi": //character units
                    // Character-unit indents overwrite any twip indent read earlier, since both
                    // store to the same property.
                    paragraphFormat.LeftIndentationInternal = RtfUtilities.FromRtfUnit(token.NumericParameter ?? 0, RtfUnit.CharUnit100);
                    break;
                case "ri":
                case "rin":
                    paragraphFormat.RightIndentation = RtfUtilities.FromRtfUnit(token.NumericParameter ?? 0, RtfUnit.Twips);
                    break;
                case "curi": //character units
                    paragraphFormat.RightIndentation = RtfUtilities.FromRtfUnit(token.NumericParameter ?? 0, RtfUnit.CharUnit100);
                    break;
                case "fi":
                    // The sign is flipped when storing. A positive first-line indent in RTF
                    // becomes a negative special indentation, so a value of 360 is stored as the
                    // negated size of 360 twips.
                    paragraphFormat.SpecialIndentationInternal = RtfUtilities.FromRtfUnit(token.NumericParameter ?? 0, RtfUnit.Twips) * -1;
                    break;
                case "cufi": //character units
                    paragraphFormat.SpecialIndentationInternal = RtfUtilities.FromRtfUnit(token.NumericParameter ?? 0, RtfUnit.CharUnit100) * -1;
                    break;
                case "indmirror":
                    paragraphFormat.MirrorIndents = true;
                    break;
                case "sb":
                    paragraphFormat.SpaceBefore = RtfUtilities.FromRtfUnit(token.NumericParameter ?? 0, RtfUnit.Twips);
                    break;
                case "lisb": //character units
                    paragraphFormat.SpaceBefore = RtfUtilities.FromRtfUnit(token.NumericParameter ?? 0, RtfUnit.CharUnit100);
                    break;
                case "sa":
                    paragraphFormat.SpaceAfter = RtfUtilities.FromRtfUnit(token.NumericParameter ?? 0, RtfUnit.Twips);
                    break;
                case "lisa": //character units
                    paragraphFormat.SpaceAfter = RtfUtilities.FromRtfUnit(token.NumericParameter ?? 0, RtfUnit.CharUnit100);
                    break;
                case "sl":
                    if (token.NumericParameter != null)
                    {
                        int value = (int)token.NumericParameter;
                        // In RTF a negative \sl means an exact spacing and a positive one means an
                        // "at least" spacing. The magnitude is kept either way. Example: \sl-240
                        // gives Exactly at 240 twips, and \sl360 gives Minimum at 360 twips.
                        paragraphFormat.LineSpacingRule = value < 0 ? LineSpacingRule.Exactly : LineSpacingRule.Minimum;
                        paragraphFormat.LineSpacing = RtfUtilities.FromRtfUnit(Math.Abs(value), RtfUnit.Twips);
                    }
                    break;
                case "slmult":
                    // This relies on \sl having been read before \slmult. The twip spacing stored
                    // for \sl is reinterpreted as lines. A missing parameter is converted as 0.
                    if (RtfConvert.ToLineSpacingRule(token.NumericParameter.GetValueOrDefault()) == LineSpacingRule.Multiple)
                    {
                        // The guard stops a repeated \slmult from converting a value that is
                        // already in lines a second time.
                        if (paragraphFormat.LineSpacingRule != LineSpacingRule.Multiple)
                        {
                            paragraphFormat.LineSpacingRule = LineSpacingRule.Multiple;
                            // The spacing is converted back to twips and then to lines, so
                            // \sl240\slmult1 ends up as single (1.0) spacing, based on 240 twips
                            // per line.
                            paragraphFormat.LineSpacing = RtfUtilities.FromRtfUnit(RtfUtilities.ToRtfUnit(paragraphFormat.LineSpacing, RtfUnit.Twips), RtfUnit.Lines);
                        }
                    }
                    break;
                case "contextualspace":
                    paragraphFormat.NoSpaceBetweenParagraphsOfSameStyle = true;
                    break;
                case "keepn":
                    paragraphFormat.KeepWithNext = true;
                    break;
                case "keep":
                    paragraphFormat.KeepLinesTogether = true;
                    break;
                case "pagebb":
                    paragraphFormat.PageBreakBefore = true;
                    break;
                case "widctlpar": //"lnbrkrule" == false
                case "nowidctlpar": //"lnbrkrule" == true
                    // This word pair is matched in the same way as rtlpar and ltrpar: whichever
                    // arrives last decides the setting.
                    paragraphFormat.WidowControl = token.Key == "widctlpar";
                    break;
                case "hyphpar":
                    // Auto hyphenation is suppressed only by an explicit \hyphpar0. A bare
                    // \hyphpar counts as 1 and enables hyphenation.
                    paragraphFormat.SuppressAutoHyphens = (token.NumericParameter ?? 1) == 0;
                    break;
            }
        }
        /// <summary>
        /// Reads the specified RTF token to set specific character format.
        /// </summary>
        /// <param name="token">RTF token to interpret.</param>
        /// <param name="characterFormat">Character format to set.</param>
        /// <param name="fontNameResolver">Font name resolver to use.</param>
        /// <param name="colorResolver">Color resolver to use.</param>
        /// <param name="formatContext"><see cref="RtfFormatContext"/> to use.</param>
        public static void ReadCharacterFormat(RtfToken token, CharacterFormat characterFormat, Func<int, RtfFontDefinition> fontNameResolver, Func<int, Color> colorResolver, RtfFormatContext formatContext)
        {
            if (token == null)
                throw new ArgumentNullException("token");

            if (characterFormat == null)
                throw new ArgumentNullException("characterFormat");

            if (colorResolver == null)
                throw new ArgumentNullException("colorResolver");
            
            // Keys that this method does not recognise leave the format untouched. On/off words
            // treat a missing parameter as on and treat 0 or any negative value as off.
            switch (token.Key)
            {
                case "rtlch":
                case "ltrch":
                    characterFormat.RightToLeft = token.Key == "rtlch";
                    break;
                case "f":
                    {
                        // fontNameResolver and formatContext are not checked for null above, and
                        // they are only used for \f. A missing parameter resolves font 0.
                        var fontDefinition = fontNameResolver(token.NumericParameter.GetValueOrDefault());
                        if (fontDefinition != null)
                        {
                            characterFormat.FontName = fontDefinition.FontName;
                            // The character set of the font is pushed into the format context so
                            // that the hex-escaped text which follows is decoded with that font's
                            // code page.
                            formatContext.CharSet = fontDefinition.CharSet;
                        }
                    }
                    break;
                case "fs":
                    if (token.NumericParameter != null)
                        characterFormat.Size = RtfUtilities.FromRtfUnit(token.NumericParameter.Value, RtfUnit.HalfPts);
                    break;
                case "b":
                    characterFormat.Bold = (token.NumericParameter ?? 1) > 0;
                    break;
                case "i":
                    characterFormat.Italic = (token.NumericParameter ?? 1) > 0;
                    break;
                case "cf":
                    {
                        Color color;
                        // An empty result from the resolver leaves the previous font color
                        // unchanged.
                        if ((color = colorResolver(token.NumericParameter.GetValueOrDefault())) != Color.Empty)
                            characterFormat.FontColor = color;
                    }
                    break;
                case "cb": //the controw word "cb" is used instead of the official "highlight"
                case "chcbpat":
                    characterFormat.BackgroundColor = colorResolver(token.NumericParameter.GetValueOrDefault());
                    break;
                case "highlight":
                    Color highlightColor;
                    // An "auto" highlight means no highlight, so it is normalised to Color.Empty
                    // before the support check.
                    if ((highlightColor = colorResolver(token.NumericParameter.GetValueOrDefault())).IsAuto)
                        highlightColor = Color.Empty;

                    // A highlight color that the model cannot show as a highlight is kept as
                    // background shading, so the color is not lost.
                    if (CharacterFormat.IsHighlightColorSupported(highlightColor))
                        characterFormat.HighlightColor = highlightColor;
                    else
                        characterFormat.BackgroundColor = highlightColor; //not supported, use standard background color
                    break;
                case "strike":
                    characterFormat.Strikethrough = (token.NumericParameter ?? 1) > 0;
                    break;
                case "striked":
                    characterFormat.DoubleStrikethrough = (token.NumericParameter ?? 1) > 0;
                    break;
                case "sub":
                    // \sub and \super each only switch their own flag on. Only \nosupersub clears
                    // both flags.
                    characterFormat.Subscript = true;
                    break;
                case "super":
                    characterFormat.Superscript = true;
                    break;
                case "nosupersub":
                    characterFormat.Subscript = false;
                    characterFormat.Superscript = false;
                    break;
                case "caps":
                    characterFormat.AllCaps = (token.NumericParameter ?? 1) > 0;
                    break;
                case "scaps":
                    characterFormat.SmallCaps = (token.NumericParameter ?? 1) > 0;
                    break;
                case "v":
                    characterFormat.Hidden = (token.NumericParameter ?? 1) > 0;
                    break;
                case "ulc":
                    characterFormat.UnderlineColor = colorResolver(token.NumericParameter.GetValueOrDefault());
                    break;
                case "kerning":
                    if (token.NumericParameter != null)
                        characterFormat.Kerning = RtfUtilities.FromRtfUnit(token.NumericParameter.Value, RtfUnit.HalfPts);
                    break;
                case "expnd":
                    if (token.NumericParameter != null)
                        characterFormat.Spacing = RtfUtilities.FromRtfUnit(token.NumericParameter.Value, RtfUnit.QuarterPts);
                    break;
                case "expndtw":
                    if (token.NumericParameter != null)
                        characterFormat.Spacing = RtfUtilities.FromRtfUnit(token.NumericParameter.Value, RtfUnit.Twips);
                    break;
                case "up":
                    if (token.NumericParameter != null)
                        characterFormat.Position = RtfUtilities.FromRtfUnit(token.NumericParameter.Value, RtfUnit.HalfPts);
                    break;
                case "dn":
                    if (token.NumericParameter != null)
                        characterFormat.Position = RtfUtilities.FromRtfUnit(token.NumericParameter.Value, RtfUnit.HalfPts) * -1;
                    break;
                case "charscalex":
                    if (token.NumericParameter != null)
                        characterFormat.Scaling = token.NumericParameter.Value;
                    break;
                case "lang":
                case "langnp":
                    // Language 0 is skipped, so the current language is kept.
                    if (token.NumericParameter != null && token.NumericParameter.Value != 0)
                        characterFormat.Language = CultureInfoProvider.GetCultureInfo(token.NumericParameter.Value);
                    break;
                case "noproof":
                    // \noproof is represented as a fixed language id rather than as a separate
                    // flag. Whichever of this word and \lang comes last wins.
                    characterFormat.Language = CultureInfoProvider.GetCultureInfo(noproofCulture);
                    break;
            }
        }

        /// <summary>
        /// Reads the specified RTF token to set specific table format.
        /// </summary>
        /// <param name="token">RTF token to interpret.</param>
        /// <param name="tableFormat">Table format to set.</param>
        /// <param name="colorResolver">Color resolver to use.</param>
        public static void ReadTableFormat(RtfToken token, TableFormat tableFormat, Func<int, Color> colorResolver)
        {
            if (token == null)
                throw new ArgumentNullException("token");

            if (tableFormat == null)
                throw new ArgumentNullException("tableFormat");

            if (colorResolver == null)
                throw new ArgumentNullException("colorResolver");

            switch (token.Key)
            {
                case "trql":
                case "trqc":
                case "trqr":
                    tableFormat.Alignment = RtfConvert.ToTableHorizontalAlignment(token.Key);
                    break;
                case "tblind":
                    // A missing parameter gives an indent of 0.
                    tableFormat.IndentFromLeft = RtfUtilities.FromRtfUnit(token.NumericParameter.GetValueOrDefault(), RtfUnit.Twips);
                    break;
                case "trcbpat": //cell shading color
                    if (token.NumericParameter != null)
                        tableFormat.BackgroundColor = colorResolver(token.NumericParameter.Value);
                    break;
                case "trautofit":
                    // Only a positive parameter turns auto-fit on, so a bare \trautofit leaves it
                    // off.
                    tableFormat.AutomaticallyResizeToFitContents = token.NumericParameter.GetValueOrDefault() > 0;
                    break;
            }
        }

        /// <summary>
        /// Reads the specified RTF token to set specific table cell format.
        /// </summary>
        /// <param name="token">RTF token to interpret.</param>
        /// <param name="tableCellFormat">Table cell format to set.</param>
        /// <param name="colorResolver">Color resolver to use.</param>
        public static void ReadTableCellFormat(RtfToken token, TableCellFormat tableCellFormat, Func<int, Color> colorResolver)
        {
            if (token == null)
                throw new ArgumentNullException("token");

            if (tableCellFormat == null)
                throw new ArgumentNullException("tableCellFormat");

            if (colorResolver == null)
                throw new ArgumentNullException("colorResolver");

            switch (token.Key)
            {
                case "clvertalt":
                case "clvertalc":
                case "clvertalb":
                    tableCellFormat.VerticalAlignment = RtfConvert.ToTableCellVerticalAlignment(token.Key);
                    break;
                // This key is matched case-sensitively with its mixed-case spelling, and so is
                // clFitText.
                case "clNoWrap":
                    tableCellFormat.WrapText = false;
                    break;
                case "clFitText":
                    tableCellFormat.FitText = true;
                    break;
                case "clcbpat": //cell shading color
                    if (token.NumericParameter != null)
                        tableCellFormat.BackgroundColor = colorResolver(token.NumericParameter.Value);
                    break;
                case "cltxlrtb":
                case "cltxtbrl":
                case "cltxbtlr":
                    tableCellFormat.TextDirection = RtfConvert.ToTableCellTextDirection(token.Key);
                    break;
            }
        }

        /// <summary>
        /// Reads the specified RTF token to set specific table style cell format.
        /// </summary>
        /// <param name="token">RTF token to interpret.</param>
        /// <param name="tableCellFormat">Table cell format to set.</param>
        /// <param name="colorResolver">Color resolver to use.</param>
        public static void ReadTableStyleCellFormat(RtfToken token, TableCellFormat tableCellFormat, Func<int, Color> colorResolver)
        {
            if (token == null)
                throw new ArgumentNullException("token");

            if (tableCellFormat == null)
                throw new ArgumentNullException("tableCellFormat");

            if (colorResolver == null)
                throw new ArgumentNullException("colorResolver");

            switch (token.Key)
            {
                case "tsvertalt":
                case "tsvertalc":
                case "tsvertalb":
                    tableCellFormat.VerticalAlignment = RtfConvert.ToTableStyleCellVerticalAlignment(token.Key);
                    break;
                case "tsnowrap":
                    tableCellFormat.WrapText = false;
                    break;
                case "tscellcbpat": //cell background color
                    if (token.NumericParameter != null)
                        tableCellFormat.BackgroundColor = colorResolver(token.NumericParameter.Value);
                    break;
            }
        }

        /// <summary>
        /// Reads the specified RTF token to set specific preserved shape instruction.
        /// </summary>
        /// <param name="token">RTF token to interpret.</param>
        /// <param name="shapeInstruction">Shape instruction to set.</param>
        public static void ReadPreservedShapeInstruction(RtfToken token, RtfPreservedShapeInstruction shapeInstruction)
        {
            if (token == null)
                throw new ArgumentNullException("token");

            if (shapeInstruction == null)
                throw new ArgumentNullException("shapeInstruction");

            // Numeric properties copy the nullable parameter as given, so a word without a number
            // clears that property to null. Flag words only set a value to true and never reset
            // it.
            switch (token.Key)
            {
                case "shpleft":
                    shapeInstruction.Left = token.NumericParameter;
                    break;
                case "shptop":
                    shapeInstruction.Top = token.NumericParameter;
                    break;
                case "shpright":
                    shapeInstruction.Right = token.NumericParameter;
                    break;
                case "shpbottom":
                    shapeInstruction.Bottom = token.NumericParameter;
                    break;
                case "shplid":
                    shapeInstruction.LinkId = token.NumericParameter;
                    break;
                case "shpz":
                    shapeInstruction.ZOrder = token.NumericParameter;
                    break;
                case "shpfhdr":
                    shapeInstruction.HeaderShape = true;
                    break;
                case "shplockanchor":
                    shapeInstruction.LockAnchor = true;
                    break;
                case "shpbxpage":
                    shapeInstruction.HorizontalPage = true;
                    break;
                case "shpbxmargin":
                    shapeInstruction.HorizontalMargin = true;
                    break;
                case "shpbxcolumn":
                    shapeInstruction.HorizontalColumn = true;
                    break;
                case "shpbxignore":
                    shapeInstruction.HorizontalIgnore = true;
                    break;
                case "shpbypage":
                    shapeInstruction.VerticalPage = true;
                    break;
                case "shpbymargin":
                    shapeInstruction.VerticalMargin = true;
                    break;
                case "shpbypara":
                    shapeInstruction.VerticalParagraph = true;
                    break;
                case "shpbyignore":
                    shapeInstruction.VerticalIgnore = true;
                    break;
                case "shpwr":
                    shapeInstruction.WrappingStyle = token.NumericParameter;
                    break;
                case "shpwrk":
                    shapeInstruction.WrapText = token.NumericParameter;
                    break;
                case "shpfblwtxt":
                    shapeInstruction.RelativeZOrder = token.NumericParameter;
                    break;
            }
        }

        /// <summary>
        /// Converts the RTF character set value to Windows Code Page.
        /// </summary>
        /// <param name="charSet">RTF character set value to convert.</param>
        /// <returns>Windows Code Page value of the specified character set.</returns>
        public static int ConvertToCodePage(int charSet)
        {
            // Maps the charset values found in font tables to code pages. Both unknown values and
            // the ANSI value give 1252. Charsets 1 and 2 give 0, which leaves the choice of code
            // page to the caller.
            switch (charSet)
            {
                case 0: return 1252; //ANSI
                case 1: return 0;
                case 2: return 0;
                case 77: return 10000; //mswinrt.dll - MAC Roman
                case 78: return 10001; //mswinrt.dll - Japanese Mac
                case 79: return 10003; //mswinrt.dll - Korean Mac
                case 80: return 10008; //mswinrt.dll - Chinese Simplified Mac
                case 81: return 10002; //mswinrt.dll - Taiwanese Mac
                case 83: return 10005; //mswinrt.dll - Hebrew Mac
                case 84: return 10004; //mswinrt.dll - Arabic Mac
                case 85: return 10006; //mswinrt.dll - Greek Mac
                case 86: return 10081; //mswinrt.dll - Turkish Mac
                case 87: return 10021; //mswinrt.dll - Thai Mac
                case 88: return 10029; //mswinrt.dll - East European Mac
                case 89: return 10007; //mswinrt.dll - Russian Mac
                case 128: return 932; //gdi32.dll - Shift Jis
                case 129: return 949; //gdi32.dll - Hangeul
                case 130: return 1361; //gdi32.dll - Johab
                case 134: return 936; //gdi32.dll - GB2312
                case 136: return 950; //gdi32.dll - Chinese Big5
                case 161: return 1253; //gdi32.dll - Greek
                case 162: return 1254; //gdi32.dll - Turkish
                case 163: return 1258; //gdi32.dll - Vietnamese
                case 177: return 1255; //gdi32.dll - Hebrew
                case 178: return 1256; //gdi32.dll - Arabic
                case 186: return 1257; //gdi32.dll - Baltic
                case 204: return 1251; //gdi32.dll - Russian
                case 222: return 874; //gdi32.dll - Thai
                case 238: return 1250; //gdi32.dll - Eastern European
                case 254: return 437; //gdi32.dll - PC 437
                case 255: return 850; //gdi32.dll - OEM
                default: return 1252; //ANSI
            }
        }
        #endregion
    }
}
