namespace RalsaLin.Document.Properties
{
    [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
    [global::System.CodeDom.Compiler.GeneratedCodeAttribute("System.Resources.Tools.StronglyTypedResourceBuilder", "4.0.0.0")]
    internal class StringResources {
        
        private static global::System.Resources.ResourceManager resourceMan;
        
        private static global::System.Globalization.CultureInfo resourceCulture;
        
        [global::System.Diagnostics.CodeAnalysis.SuppressMessageAttribute("Microsoft.Performance", "CA1811:AvoidUncalledPrivateCode")]
        internal StringResources() {
        }
        
        [global::System.ComponentModel.EditorBrowsableAttribute(global::System.ComponentModel.EditorBrowsableState.Advanced)]
        internal static global::System.Resources.ResourceManager ResourceManager {
            get {
                return null;
            }
        }
        
        [global::System.ComponentModel.EditorBrowsableAttribute(global::System.ComponentModel.EditorBrowsableState.Advanced)]
        internal static global::System.Globalization.CultureInfo Culture {
            get {
                return null;
            }
            set {
            }
        }
        
        internal static string BaseStyleCircularError {
            get {
                return null;
            }
        }
        
        internal static string BaseStyleDoesNotBelongToStyleCollection {
            get {
                return null;
            }
        }
        
        internal static string BaseStyleTypeError {
            get {
                return null;
            }
        }
        
        internal static string BookmarkCollectionInsert {
            get {
                return null;
            }
        }
        
        internal static string BorderTypeNotSupported {
            get {
                return null;
            }
        }

        internal static string CannotFindStyle {
            get {
                return null;
            }
        }
        
        internal static string CannotModifyFrozen {
            get {
                return null;
            }
        }
        
        internal static string CannotSetBookmarkContent {
            get {
                return null;
            }
        }

        internal static string CannotSetFormat {
            get {
                return null;
            }
        }
        
        internal static string CannotSetFormatData {
            get {
                return null;
            }
        }
        
        internal static string CannotSetStyle {
            get {
                return null;
            }
        }
        
        internal static string CantSetPropertyOnDisposedTextColumn {
            get {
                return null;
            }
        }
        
        internal static string CantSetPropertyOnEvenlySpacedTextColumn {
            get {
                return null;
            }
        }
        
        internal static string CantSetSpacePropertyOnTextColumnCollection {
            get {
                return null;
            }
        }

        internal static string ClipboardInvalidLoadOptions {
            get {
                return null;
            }
        }
        
        internal static string ClipboardInvalidSaveOptions {
            get {
                return null;
            }
        }
        
        internal static string ContentPositionInvalidHeaderFooterInsert {
            get {
                return null;
            }
        }
        
        internal static string ContentPositionNotSupportedInsert {
            get {
                return null;
            }
        }
        
        internal static string CustomShapeTypeNotSupported {
            get {
                return null;
            }
        }
        
        internal static string FormatAlreadyUsed {
            get {
                return null;
            }
        }
        
        internal static string FreeLimitExceededMessage {
            get {
                return null;
            }
        }

        internal static string HeaderFooterDuplicationError {
            get {
                return null;
            }
        }

        internal static string HttpResponseParameterError {
            get {
                return null;
            }
        }
        
        internal static string HyperlinkAddressNullOrWhitespace {
            get {
                return null;
            }
        }
        
        internal static string HyperlinkUriRequired {
            get {
                return null;
            }
        }
        
        internal static string IndexOutOfRange {
            get {
                return null;
            }
        }
        
        internal static string InstanceCounterNotZeroFactoryNull {
            get {
                return null;
            }
        }
        
        internal static string InstanceCounterZero {
            get {
                return null;
            }
        }
        
        internal static string InstanceCounterZeroFactoryNotNull {
            get {
                return null;
            }
        }
        
        internal static string InvalidChildItem {
            get {
                return null;
            }
        }
        
        internal static string InvalidChildItemDocumentError {
            get {
                return null;
            }
        }
        
        internal static string InvalidElementConstructor {
            get {
                return null;
            }
        }

        internal static string InvalidFieldType {
            get {
                return null;
            }
        }
        
        internal static string InvalidFloatingLayoutWrappingStyle {
            get {
                return null;
            }
        }
        
        internal static string InvalidFontFamilyName {
            get {
                return null;
            }
        }

        internal static string InvalidHighlightColor {
            get {
                return null;
            }
        }

        internal static string InvalidImportMapping {
            get {
                return null;
            }
        }
        
        internal static string InvalidInstanceCounterModification {
            get {
                return null;
            }
        }
        
        internal static string InvalidListLevelFormatHorizontalAlignment {
            get {
                return null;
            }
        }
        
        internal static string InvalidLoadFileExtension {
            get {
                return null;
            }
        }
        
        internal static string InvalidLoadNoFileExtension {
            get {
                return null;
            }
        }

        internal static string InvalidOpenXmlFieldBegin {
            get {
                return null;
            }
        }
        
        internal static string InvalidOpenXmlFieldInstruction {
            get {
                return null;
            }
        }
        
        internal static string InvalidOpenXmlFieldResult {
            get {
                return null;
            }
        }

        internal static string InvalidPageSaveOptions {
            get {
                return null;
            }
        }
        
        internal static string InvalidPdfDigitalSignatureType {
            get {
                return null;
            }
        }
        
        internal static string InvalidSaveFileExtension {
            get {
                return null;
            }
        }
        
        internal static string InvalidSaveNoFileExtension {
            get {
                return null;
            }
        }
        
        internal static string InvalidStartEndPosition {
            get {
                return null;
            }
        }
        
        internal static string InvalidTableCellSpan {
            get {
                return null;
            }
        }
        
        internal static string InvalidTableCellVerticalAlignment {
            get {
                return null;
            }
        }
        
        internal static string InvalidTableFormatRowColBandSize {
            get {
                return null;
            }
        }
        
        internal static string InvalidTableHorizontalAlignment {
            get {
                return null;
            }
        }
        
        internal static string InvalidTableHorizontalAnchor {
            get {
                return null;
            }
        }
        
        internal static string InvalidTableOfEntriesFieldType {
            get {
                return null;
            }
        }
        
        internal static string InvalidTableVerticalAnchor {
            get {
                return null;
            }
        }
        
        internal static string InvalidXmlElement {
            get {
                return null;
            }
        }

        internal static string InvalidZoomValue {
            get {
                return null;
            }
        }
        
        internal static string ItemAlreadyContained {
            get {
                return null;
            }
        }
        
        internal static string ItemNotClearedFromCache {
            get {
                return null;
            }
        }
        
        internal static string ItemNullOrEmpty {
            get {
                return null;
            }
        }
        
        internal static string ListLevelNumberOutOfRange {
            get {
                return null;
            }
        }
        
        internal static string ListStyleInvalidDocument {
            get {
                return null;
            }
        }

        internal static string ListStyleInvalidForBaseStyle {
            get {
                return null;
            }
        }

        internal static string MailMergeCouldNotFindCommonAncestor {
            get {
                return null;
            }
        }
        
        internal static string MailMergeInvalidRangeFieldNesting {
            get {
                return null;
            }
        }
        
        internal static string MailMergeMissingRangeStartField {
            get {
                return null;
            }
        }
        
        internal static string MailMergeNestedRangeNotUnderneathParentRange {
            get {
                return null;
            }
        }
        
        internal static string MailMergeRangeEndFieldMissing {
            get {
                return null;
            }
        }
        
        internal static string MailMergeTopLevelRangeNotFound {
            get {
                return null;
            }
        }
        
        internal static string MissingFlyweightProviderItem {
            get {
                return null;
            }
        }
        
        internal static string MissingInstructionName {
            get {
                return null;
            }
        }

        internal static string NameNullOrEmpty {
            get {
                return null;
            }
        }
        
        internal static string NestedTextBoxesNotSupported {
            get {
                return null;
            }
        }
        
        internal static string NotSupportedBookmarkParent {
            get {
                return null;
            }
        }
        
        internal static string NotSupportedBookmarkParentParent {
            get {
                return null;
            }
        }

        internal static string NotSupportedCutomPropetyType {
            get {
                return null;
            }
        }
        
        internal static string NotSupportedInRenderingError {
            get {
                return null;
            }
        }
        
        internal static string NotSupportedOpenXmlValue {
            get {
                return null;
            }
        }
        
        internal static string PageSetupAlreadyUsed {
            get {
                return null;
            }
        }
        
        internal static string PagesPerSheetNotSupported {
            get {
                return null;
            }
        }

        internal static string ParentAlreadySet {
            get {
                return null;
            }
        }
        
        internal static string ParentFromDifferentDocument {
            get {
                return null;
            }
        }
        
        internal static string ParentNotSet {
            get {
                return null;
            }
        }

        internal static string PdfLoadError {
            get {
                return null;
            }
        }

        internal static string PdfLoadNoStructureError {
            get {
                return null;
            }
        }

        internal static string PdfLoadPasswordInvalid {
            get {
                return null;
            }
        }

        internal static string PdfLoadPasswordRequired {
            get {
                return null;
            }
        }

        internal static string PicturePathMissingExtensionFormat {
            get {
                return null;
            }
        }
        
        internal static string PicturePathNotSupportedExtensionFormat {
            get {
                return null;
            }
        }
        
        internal static string ProviderItemNull {
            get {
                return null;
            }
        }
        
        internal static string RunTextSpecialCharacterError {
            get {
                return null;
            }
        }

        internal static string ShapeTypeMustBeClosed {
            get {
                return null;
            }
        }
        
        internal static string SizeEmptyException {
            get {
                return null;
            }
        }
        
        internal static string StyleAlreadyContained {
            get {
                return null;
            }
        }

        internal static string StyleNameAlreadyExists {
            get {
                return null;
            }
        }
        
        internal static string TextColumnCollectionCount {
            get {
                return null;
            }
        }
        
        internal static string ValueNeedsToBeGreater {
            get {
                return null;
            }
        }
        
        internal static string ValueNeedsToBeGreaterOrEqual {
            get {
                return null;
            }
        }
        
        internal static string WriteProtectionPasswordToLong {
            get {
                return null;
            }
        }
    }
}
