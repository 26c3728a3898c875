/*
 * Declares conversion methods that pair a document-model enum (borders, sections, lists, tables,
 * shapes, fields, form fields) with a string or int form, usually as a From method and a To
 * method, plus two lookup tables that map field names to FieldType and back. The method bodies as
 * shown return null, 0 or the enum's default for every argument, so their results never depend on
 * the input. The only shared state is the pair of static readonly field-type dictionaries, built
 * once when the class is first used, with the reverse table derived from the forward one.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Runtime.CompilerServices;
using RalsaLin.Office.Document.Tables;

namespace RalsaLin.Office.Document.Rtf
{
    /// <summary>
    /// Static and internal, with no instance state; callers reach every member through the type
    /// name, and the only data the members share is the two field-type dictionaries near the end.
    /// </summary>
    internal static class RtfConvert
    {
        //
        // BorderStyle
        //

        [MethodImpl(MethodImplOptions.NoInlining)]
        public static string FromBorderStyle(BorderStyle borderStyle) {
            return null;
        }

        /// <summary>
        /// Pairs with FromBorderStyle in the opposite direction, taking the string form and
        /// yielding a BorderStyle; the NoInlining attribute on this and every other method keeps
        /// each one a separate call that the JIT will not merge into its callers.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        public static BorderStyle ToBorderStyle(string value) {
            return default(BorderStyle);
        }

        //
        // BuiltInDocumentProperty
        //

        [MethodImpl(MethodImplOptions.NoInlining)]
        public static string FromBuiltInDocumentProperty(BuiltInDocumentProperty property) {
            return null;
        }

        /// <summary>
        /// Counterpart of FromBuiltInDocumentProperty: it takes a string and returns the
        /// BuiltInDocumentProperty enum.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        public static BuiltInDocumentProperty ToBuiltInDocumentProperty(string value) {
            return default(BuiltInDocumentProperty);
        }

        //
        // EditingRestrictionType
        //

        [MethodImpl(MethodImplOptions.NoInlining)]
        public static string FromEditingRestrictionType(EditingRestrictionType type) {
            return null;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        public static EditingRestrictionType ToEditingRestrictionType(string value) {
            return default(EditingRestrictionType);
        }

        //
        // EditingRestrictionTypeLevel
        //

        [MethodImpl(MethodImplOptions.NoInlining)]
        public static int FromEditingRestrictionTypeLevel(EditingRestrictionType type) {
            return 0;
        }

        /// <summary>
        /// EditingRestrictionType has two encodings in this class, the string pair above and this
        /// int "level" pair, so a caller has to pick the method that matches the form it holds or
        /// writes.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        public static EditingRestrictionType ToEditingRestrictionTypeLevel(int level) {
            return default(EditingRestrictionType);
        }

        //
        // SectionStart
        //

        [MethodImpl(MethodImplOptions.NoInlining)]
        public static string FromSectionStart(SectionStart sectionStart) {
            return null;
        }

        /// <summary>
        /// Reverse of FromSectionStart: it takes a string and returns SectionStart.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        public static SectionStart ToSectionStart(string value) {
            return default(SectionStart);
        }

        //
        // PageNumberStyle
        //

        [MethodImpl(MethodImplOptions.NoInlining)]
        public static string FromPageNumberStyle(NumberStyle style) {
            return null;
        }

        /// <summary>
        /// Uses the same NumberStyle enum as FromNumberStyle and ToNumberStyle further down, but
        /// this pair works with strings and that pair with ints, so the two are not
        /// interchangeable.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        public static NumberStyle ToPageNumberStyle(string value) {
            return default(NumberStyle);
        }

        //
        // LineNumberRestartSetting
        //

        [MethodImpl(MethodImplOptions.NoInlining)]
        public static string FromLineNumberRestartSetting(LineNumberRestartSetting setting) {
            return null;
        }

        /// <summary>
        /// Reverse of FromLineNumberRestartSetting: it takes a string and returns
        /// LineNumberRestartSetting.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        public static LineNumberRestartSetting ToLineNumberRestartSetting(string value) {
            return default(LineNumberRestartSetting);
        }

        //
        // HeaderFooterType
        //

        [MethodImpl(MethodImplOptions.NoInlining)]
        public static string FromHeaderFooterType(HeaderFooterType type) {
            return null;
        }

        /// <summary>
        /// Reverse of FromHeaderFooterType: it takes a string and returns HeaderFooterType.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        public static HeaderFooterType ToHeaderFooterType(string value) {
            return default(HeaderFooterType);
        }

        //
        // UnderlineType
        //

        [MethodImpl(MethodImplOptions.NoInlining)]
        public static string FromUnderlineType(UnderlineType underlineType) {
            return null;
        }

        /// <summary>
        /// String-based UnderlineType pair; ToParagraphNumberingUnderlineType further down is a
        /// separate To-only method for the same enum in the list-template context.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        public static UnderlineType ToUnderlineType(string value) {
            return default(UnderlineType);
        }

        //
        // OutlineLevel
        //

        [MethodImpl(MethodImplOptions.NoInlining)]
        public static int FromOutlineLevel(OutlineLevel level) {
            return 0;
        }

        /// <summary>
        /// OutlineLevel travels as an int in both directions, unlike most pairs in this class,
        /// which use strings.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        public static OutlineLevel ToOutlineLevel(int value) {
            return default(OutlineLevel);
        }

        //
        // HorizontalAlignment (ParagraphProperties)
        //

        [MethodImpl(MethodImplOptions.NoInlining)]
        public static string FromParagraphHorizontalAlignment(HorizontalAlignment alignment) {
            return null;
        }

        /// <summary>
        /// HorizontalAlignment has several separate conversions depending on context: paragraph
        /// (string, here), list level (int), paragraph numbering (string, To only) and table
        /// (string); the string versions share signatures and differ only by name, so the compiler
        /// will not catch a call to the wrong one.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        public static HorizontalAlignment ToParagraphHorizontalAlignment(string value) {
            return default(HorizontalAlignment);
        }

        //
        // SingleBorderType (ParagraphProperties)
        //

        [MethodImpl(MethodImplOptions.NoInlining)]
        public static string FromParagraphSingleBorderType(SingleBorderType type) {
            return null;
        }

        /// <summary>
        /// SingleBorderType also has four string pairs, for paragraph, table, table cell and
        /// table-style cell; this one is the paragraph variant.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        public static SingleBorderType ToParagraphSingleBorderType(string value) {
            return default(SingleBorderType);
        }

        //
        // LineSpacingRule
        //

        [MethodImpl(MethodImplOptions.NoInlining)]
        public static int FromLineSpacingRule(LineSpacingRule rule) {
            return 0;
        }

        /// <summary>
        /// LineSpacingRule is carried as an int rather than a string.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        public static LineSpacingRule ToLineSpacingRule(int value) {
            return default(LineSpacingRule);
        }

        //
        // TabStopAlignment
        //

        [MethodImpl(MethodImplOptions.NoInlining)]
        public static string FromTabStopAlignment(TabStopAlignment alignment) {
            return null;
        }

        /// <summary>
        /// Reverse of FromTabStopAlignment: it takes a string and returns TabStopAlignment.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        public static TabStopAlignment ToTabStopAlignment(string value) {
            return default(TabStopAlignment);
        }

        //
        // TabStopLeader
        //

        [MethodImpl(MethodImplOptions.NoInlining)]
        public static string FromTabStopLeader(TabStopLeader leader) {
            return null;
        }

        /// <summary>
        /// Reverse of FromTabStopLeader: it takes a string and returns TabStopLeader.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        public static TabStopLeader ToTabStopLeader(string value) {
            return default(TabStopLeader);
        }

        //
        // NumberStyle
        //

        [MethodImpl(MethodImplOptions.NoInlining)]
        public static int FromNumberStyle(NumberStyle style) {
            return 0;
        }

        /// <summary>
        /// Int-based NumberStyle pair, distinct from the string-based page-number pair above that
        /// uses the same enum.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        public static NumberStyle ToNumberStyle(int value) {
            return default(NumberStyle);
        }

        //
        // HorizontalAlignment (ListProperties)
        //

        [MethodImpl(MethodImplOptions.NoInlining)]
        public static int FromListLevelHorizontalAlignment(HorizontalAlignment alignment) {
            return 0;
        }

        /// <summary>
        /// List-level variant of HorizontalAlignment, which uses int where the paragraph and table
        /// variants use string.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        public static HorizontalAlignment ToListLevelHorizontalAlignment(int value) {
            return default(HorizontalAlignment);
        }

        //
        // ListTrailingCharacter
        //

        [MethodImpl(MethodImplOptions.NoInlining)]
        public static int FromListTrailingCharacter(ListTrailingCharacter value) {
            return 0;
        }

        /// <summary>
        /// ListTrailingCharacter is carried as an int.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        public static ListTrailingCharacter ToListTrailingCharacter(int value) {
            return default(ListTrailingCharacter);
        }

        //
        // ListTemplateType
        //

        [MethodImpl(MethodImplOptions.NoInlining)]
        public static ListTemplateType ToListTemplateType(string value) {
            // Only the To direction exists for ListTemplateType; this class has no matching From
            // method.
            return default(ListTemplateType);
        }

        //
        // HorizontalAlignment (IListTemplate)
        //

        [MethodImpl(MethodImplOptions.NoInlining)]
        public static HorizontalAlignment ToParagraphNumberingHorizontalAlignment(string value) {
            // To-only HorizontalAlignment conversion for the paragraph-numbering context; it has
            // the same signature as ToParagraphHorizontalAlignment and ToTableHorizontalAlignment,
            // so only the name sets them apart.
            return default(HorizontalAlignment);
        }

        //
        // UnderlineType (IListTemplate)
        //

        [MethodImpl(MethodImplOptions.NoInlining)]
        public static UnderlineType ToParagraphNumberingUnderlineType(string value) {
            // To-only UnderlineType conversion for the paragraph-numbering context, kept apart
            // from the general ToUnderlineType.
            return default(UnderlineType);
        }

        //
        // TableWidthUnit
        //

        [MethodImpl(MethodImplOptions.NoInlining)]
        public static int FromTableWidthUnit(TableWidthUnit unit) {
            return 0;
        }

        /// <summary>
        /// TableWidthUnit is carried as an int.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        public static TableWidthUnit ToTableWidthUnit(int value) {
            return default(TableWidthUnit);
        }

        //
        // HorizontalAlignment (ITable)
        //

        [MethodImpl(MethodImplOptions.NoInlining)]
        public static string FromTableHorizontalAlignment(HorizontalAlignment alignment) {
            return null;
        }

        /// <summary>
        /// Table variant of HorizontalAlignment, which uses a string.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        public static HorizontalAlignment ToTableHorizontalAlignment(string value) {
            return default(HorizontalAlignment);
        }

        //
        // SingleBorderType (ITable)
        //

        [MethodImpl(MethodImplOptions.NoInlining)]
        public static string FromTableSingleBorderType(SingleBorderType type) {
            return null;
        }

        /// <summary>
        /// Table variant of the SingleBorderType string pair.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        public static SingleBorderType ToTableSingleBorderType(string value) {
            return default(SingleBorderType);
        }

        //
        // HorizontalPositionAnchor (ITable)
        //

        [MethodImpl(MethodImplOptions.NoInlining)]
        public static string FromHorizontalPositionAnchor(HorizontalPositionAnchor anchor) {
            return null;
        }

        /// <summary>
        /// Table position anchors use strings here, while the shape versions further down use ints
        /// for the same HorizontalPositionAnchor enum.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        public static HorizontalPositionAnchor ToHorizontalPositionAnchor(string value) {
            return default(HorizontalPositionAnchor);
        }

        //
        // HorizontalPositionType (ITable)
        //

        [MethodImpl(MethodImplOptions.NoInlining)]
        public static string FromHorizontalPositionType(HorizontalPositionType type) {
            return null;
        }

        /// <summary>
        /// String-based HorizontalPositionType for tables; FromShapeHorizontalPositionType and
        /// ToShapeHorizontalPositionType use int instead.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        public static HorizontalPositionType ToHorizontalPositionType(string value) {
            return default(HorizontalPositionType);
        }

        //
        // VerticalPositionAnchor (ITable)
        //

        [MethodImpl(MethodImplOptions.NoInlining)]
        public static string FromVerticalPositionAnchor(VerticalPositionAnchor anchor) {
            return null;
        }

        /// <summary>
        /// String-based VerticalPositionAnchor for tables; the shape pair uses int.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        public static VerticalPositionAnchor ToVerticalPositionAnchor(string value) {
            return default(VerticalPositionAnchor);
        }

        //
        // VerticalPositionType (ITable)
        //

        [MethodImpl(MethodImplOptions.NoInlining)]
        public static string FromVerticalPositionType(VerticalPositionType type) {
            return null;
        }

        /// <summary>
        /// String-based VerticalPositionType for tables; the shape pair uses int.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        public static VerticalPositionType ToVerticalPositionType(string value) {
            return default(VerticalPositionType);
        }

        //
        // VerticalAlignment
        //

        [MethodImpl(MethodImplOptions.NoInlining)]
        public static string FromTableCellVerticalAlignment(VerticalAlignment alignment) {
            return null;
        }

        /// <summary>
        /// Cell-level VerticalAlignment pair; the table-style pair below has identical signatures,
        /// so callers choose by whether they handle a cell or a table-style cell.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        public static VerticalAlignment ToTableCellVerticalAlignment(string value) {
            return default(VerticalAlignment);
        }

        //
        // VerticalAlignment
        //

        [MethodImpl(MethodImplOptions.NoInlining)]
        public static string FromTableStyleCellVerticalAlignment(VerticalAlignment alignment) {
            return null;
        }

        /// <summary>
        /// Table-style counterpart of the cell VerticalAlignment pair above.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        public static VerticalAlignment ToTableStyleCellVerticalAlignment(string value) {
            return default(VerticalAlignment);
        }

        //
        // SingleBorderType (TableCellProperties)
        //

        [MethodImpl(MethodImplOptions.NoInlining)]
        public static string FromTableCellSingleBorderType(SingleBorderType type) {
            return null;
        }

        /// <summary>
        /// Table-cell variant of the SingleBorderType string pair.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        public static SingleBorderType ToTableCellSingleBorderType(string value) {
            return default(SingleBorderType);
        }

        //
        // SingleBorderType (ITableStyle.BandSet.CellProperties)
        //

        [MethodImpl(MethodImplOptions.NoInlining)]
        public static string FromTableStyleCellSingleBorderType(SingleBorderType type) {
            return null;
        }

        /// <summary>
        /// Table-style cell-properties variant of the SingleBorderType string pair.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        public static SingleBorderType ToTableStyleCellSingleBorderType(string value) {
            return default(SingleBorderType);
        }

        //
        // TableCellTextDirection
        //

        [MethodImpl(MethodImplOptions.NoInlining)]
        public static string FromTableCellTextDirection(TableCellTextDirection direction) {
            return null;
        }

        /// <summary>
        /// Reverse of FromTableCellTextDirection: it takes a string and returns
        /// TableCellTextDirection.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        public static TableCellTextDirection ToTableCellTextDirection(string value) {
            return default(TableCellTextDirection);
        }

        //
        // TableVerticalMergeType
        //

        [MethodImpl(MethodImplOptions.NoInlining)]
        public static string FromRtfTableVerticalMergeType(RtfTableVerticalMergeType mergeType) {
            return null;
        }

        /// <summary>
        /// Works with RtfTableVerticalMergeType, an enum specific to this namespace, in place of a
        /// general document-model type.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        public static RtfTableVerticalMergeType ToRtfTableVerticalMergeType(string value) {
            return default(RtfTableVerticalMergeType);
        }

        //
        // TableStyleFormatType 
        //

        [MethodImpl(MethodImplOptions.NoInlining)]
        public static string FromTableStyleFormatType(TableStyleFormatType formatType) {
            return null;
        }

        /// <summary>
        /// Reverse of FromTableStyleFormatType: it takes a string and returns TableStyleFormatType.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        public static TableStyleFormatType ToTableStyleFormatType(string value) {
            return default(TableStyleFormatType);
        }

            
        //
        // WrapTextType
        //
                [MethodImpl(MethodImplOptions.NoInlining)]
        public static int FromWrapTextType(WrapTextType type) {
            return 0;
        }


                /// <summary>
                /// WrapTextType is carried as an int.
                /// </summary>
                [MethodImpl(MethodImplOptions.NoInlining)]
        public static WrapTextType ToWrapTextType(int value) {
            return default(WrapTextType);
        }
        //
        // TextWrappingStyle
        //

                [MethodImpl(MethodImplOptions.NoInlining)]
        public static int FromTextWrappingStyle(TextWrappingStyle style) {
            return 0;
        }


                /// <summary>
                /// TextWrappingStyle is carried as an int.
                /// </summary>
                [MethodImpl(MethodImplOptions.NoInlining)]
        public static TextWrappingStyle ToTextWrappingStyle(int value) {
            return default(TextWrappingStyle);
        }
        //
        // HorizontalPositionAnchor (ShapeProperties)
        //

                [MethodImpl(MethodImplOptions.NoInlining)]
        public static int FromShapeHorizontalPositionAnchor(HorizontalPositionAnchor anchor) {
            return 0;
        }


                /// <summary>
                /// Shape variant of HorizontalPositionAnchor, which uses int; keep it apart from
                /// the table string pair, because the same enum value has a different
                /// representation type in each.
                /// </summary>
                [MethodImpl(MethodImplOptions.NoInlining)]
        public static HorizontalPositionAnchor ToShapeHorizontalPositionAnchor(int value) {
            return default(HorizontalPositionAnchor);
        }
        //
        // HorizontalPositionType (ShapeProperties)
        //

                [MethodImpl(MethodImplOptions.NoInlining)]
        public static int FromShapeHorizontalPositionType(HorizontalPositionType type) {
            return 0;
        }


                /// <summary>
                /// Shape variant of HorizontalPositionType, which uses int.
                /// </summary>
                [MethodImpl(MethodImplOptions.NoInlining)]
        public static HorizontalPositionType ToShapeHorizontalPositionType(int value) {
            return default(HorizontalPositionType);
        }
        //
        // VerticalPositionAnchor (ShapeProperties)
        //

                [MethodImpl(MethodImplOptions.NoInlining)]
        public static int FromShapeVerticalPositionAnchor(VerticalPositionAnchor anchor) {
            return 0;
        }


                /// <summary>
                /// Shape variant of VerticalPositionAnchor, which uses int.
                /// </summary>
                [MethodImpl(MethodImplOptions.NoInlining)]
        public static VerticalPositionAnchor ToShapeVerticalPositionAnchor(int value) {
            return default(VerticalPositionAnchor);
        }
        //
        // VerticalPositionType (ShapeProperties)
        //

                [MethodImpl(MethodImplOptions.NoInlining)]
        public static int FromShapeVerticalPositionType(VerticalPositionType type) {
            return 0;
        }


                /// <summary>
                /// Shape variant of VerticalPositionType, which uses int.
                /// </summary>
                [MethodImpl(MethodImplOptions.NoInlining)]
        public static VerticalPositionType ToShapeVerticalPositionType(int value) {
            return default(VerticalPositionType);
        }

        //
        // HorizontalPositionAnchor (ShapeTokenProperties)
        //

        [MethodImpl(MethodImplOptions.NoInlining)]
        public static string FromShapeTokenHorizontalPositionAnchor(HorizontalPositionAnchor anchor) {
            // Shape-token variant of HorizontalPositionAnchor, which yields a string and has no To
            // counterpart, unlike the int-based shape pair.
            return null;
        }

        //
        // VerticalPositionAnchor (ShapeTokenProperties)
        //

        [MethodImpl(MethodImplOptions.NoInlining)]
        public static string FromShapeTokenVerticalPositionAnchor(VerticalPositionAnchor anchor) {
            // Shape-token variant of VerticalPositionAnchor, which yields a string and likewise
            // has only the From direction.
            return null;
        }

        /// <summary>
        /// Maps field-name keywords to FieldType with StringComparer.OrdinalIgnoreCase, so a lookup
        /// of "mergefield" or "MergeField" finds FieldType.MergeField just as "MERGEFIELD" does.
        /// Because the collection initializer calls Add, adding a key that differs from an existing
        /// one only by case throws during type initialization. Each FieldType value must also
        /// appear only once, since the reverse map below is built from these pairs.
        /// </summary>
        private static readonly IDictionary<string, FieldType> toFieldTypeMap = new Dictionary<string, FieldType>(StringComparer.OrdinalIgnoreCase) {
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
            { "", FieldType.Formula },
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
        };

        /// <summary>
        /// Built by swapping each pair of toFieldTypeMap, so FieldType.MergeField maps back to
        /// "MERGEFIELD", in the upper-case spelling used above. Static initializers run in textual
        /// order, so this must stay below toFieldTypeMap; moved above it, the source would still be
        /// null and ToDictionary would throw. A duplicate FieldType value in the forward table
        /// makes ToDictionary throw ArgumentException, which surfaces as a
        /// TypeInitializationException on first use of the class.
        /// </summary>
        private static readonly IDictionary<FieldType, string> fromFieldTypeMap = toFieldTypeMap.ToDictionary(
                pair => pair.Value,
                pair => pair.Key);

        /// <summary>
        /// Takes a string and returns a FieldType, the same key and value types as toFieldTypeMap.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        public static FieldType ToFieldType(string value) {
            return default(FieldType);
        }                 

        /// <summary>
        /// Takes a FieldType and returns a string, the same key and value types as
        /// fromFieldTypeMap.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        public static string FromFieldType(FieldType fieldType) {
            return null;
        }
                  
        //
        // FormFieldTextType
        //

        [MethodImpl(MethodImplOptions.NoInlining)]
        public static int FromFormFieldTextType(FormTextType type) {
            return 0;
        }


        /// <summary>
        /// FormTextType is carried as an int in both directions, and the method names use
        /// "FormFieldTextType" while the enum is FormTextType.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        public static FormTextType ToFormFieldTextType(int value) {
            return default(FormTextType);
        }

       
    }
}
