// The texts of the exceptions that the document model, its readers, writers, mail merge and renderer
// throw, beside RalsaLin.Drawing.Messages which it mirrors.
using System;

namespace RalsaLin.Document
{
    internal sealed class Messages : RalsaLin.Messages
    {
        public static string ItemNullOrEmpty(string name) => $"'{name}' cannot be null or empty.";

        public static string ValueNeedsToBeGreater(object value) => $"Value needs to be greater than {value}.";

        public static string ValueNeedsToBeGreaterOrEqual(object value) => $"Value needs to be greater than or equal to {value}.";

        public static string InvalidXmlElement(string expected, string actual) => $"Invalid XML element: '{expected}' was expected, '{actual}' was found.";

        public static string InvalidChildItem(object item, object parent) => $"An element of type '{item}' cannot be a child of an element of type '{parent}'.";

        public static string NotSupportedOpenXmlValue(object valueType, object value) => $"The value '{value}' of '{valueType}' is not supported.";

        public static string NotSupportedInRenderingError(string value, string type) => $"The value '{value}' of '{type}' is not supported in rendering.";

        public static string InvalidHighlightColor(object value) => $"The color '{value}' cannot be used as a highlight color.";

        public static string InvalidLoadFileExtension(string extension) => $"The file extension '{extension}' is not supported for loading.";

        public static string InvalidSaveFileExtension(string extension) => $"The file extension '{extension}' is not supported for saving.";

        public static string BorderTypeNotSupported(object borderType) => $"The border type '{borderType}' is not supported.";

        public static string BaseStyleTypeError(string styleType) => $"The base style must be of type '{styleType}'.";

        public static string CannotSetFormatData(string type) => $"The format of '{type}' cannot be set.";

        public static string ContentPositionNotSupportedInsert(object element, object parent) => $"'{element}' cannot be inserted into '{parent}' at this position.";

        public static string MailMergeCouldNotFindCommonAncestor(string rangeStartPrefix, string rangeEndPrefix, string rangeName)
            => $"The fields '{rangeStartPrefix}{rangeName}' and '{rangeEndPrefix}{rangeName}' have no common ancestor.";

        public static string MailMergeInvalidRangeFieldNesting(string rangeEndName, string rangeStartName)
            => $"The range end field '{rangeEndName}' does not close the range started by '{rangeStartName}'.";

        public static string MailMergeMissingRangeStartField(string rangeEndName) => $"The range end field '{rangeEndName}' has no range start field.";

        public static string MailMergeNestedRangeNotUnderneathParentRange(string nestedRangeName, string rangeName)
            => $"The nested range '{nestedRangeName}' is not within the range '{rangeName}'.";

        public static string MailMergeRangeEndFieldMissing(string rangeStartPrefix, string rangeEndPrefix, string rangeName)
            => $"The range '{rangeStartPrefix}{rangeName}' has no '{rangeEndPrefix}{rangeName}' field.";

        public static string MailMergeTopLevelRangeNotFound(string rangeName, string rangeStartPrefix, string rangeEndPrefix)
            => $"The range '{rangeName}' was not found (its fields are '{rangeStartPrefix}{rangeName}' and '{rangeEndPrefix}{rangeName}').";
    }
}
