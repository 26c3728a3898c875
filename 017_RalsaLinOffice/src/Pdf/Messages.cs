using System.Collections.Generic;

namespace RalsaLin.Office.Pdf
{
    /// <summary>
    /// Defines contants that represent the standard exception messages that can be thrown by this assembly.
    /// </summary>
    internal abstract class Messages : RalsaLin.Office.Messages
    {
        #region Constants

        /// <summary>
        /// The argument with which this exception is associated cannot be empty globally unique identifier (GUID).
        /// </summary>
        public const string ArgumentGuidEmpty = "Argument cannot be empty globally unique identifier (GUID).";

        /// <summary>
        /// Value is either NaN or Infinity.
        /// </summary>
        public const string InvalidDoubleValue = "Value is either NaN or Infinity.";

        /// <summary>
        /// Name contains more than 127 characters.
        /// </summary>
        public const string InvalidNameLength = "Name contains more than 127 characters.";

        /// <summary>
        /// Name contains a NUL (0) character.
        /// </summary>
        public const string InvalidNameValue = "Name contains a NUL (0) character.";

        /// <summary>
        /// Index is greater or equal to the length of this PDF string instance or less than zero.
        /// </summary>
        public const string InvalidPdfStringIndex = "Index is greater or equal to the length of this PDF string instance or less than zero.";

        /// <summary>
        /// PdfObject cannot be null. Use PdfObject.Null value instead.
        /// </summary>
        public const string PdfObjectIsNull = "PdfObject cannot be null. Use PdfObject.Null value instead.";

        /// <summary>
        /// PdfObject is already contained in some other PdfObject.
        /// </summary>
        public const string PdfBasicObjectAlreadyContained = "PdfObject is already contained in some other PdfObject.";

        /// <summary>
        /// PdfObject cannot contain itself.
        /// </summary>
        public const string PDfObjectCannotContainItself = "PdfObject cannot contain itself.";

        /// <summary>
        /// PdfStream cannot be contained directly in the current PdfObject.
        /// </summary>
        public const string PdfStreamCannotBeContained = "PdfStream cannot be contained directly in the current PdfObject.";

        /// <summary>
        /// Index is greater or equal to the length of this PDF array instance or less than zero.
        /// </summary>
        public const string InvalidPdfArrayIndex = "Index is greater or equal to the length of this PDF array instance or less than zero.";

        /// <summary>
        /// The collection was modified after the enumerator was created.
        /// </summary>
        public const string InvalidEnumeratorState = "The collection was modified after the enumerator was created.";

        /// <summary>
        /// The enumerator is positioned before the first element of the collection or after the last element.
        /// </summary>
        public const string InvalidEnumeratorPosition = "The enumerator is positioned before the first element of the collection or after the last element.";

        /// <summary>
        /// An entry with the same key already exists in the PDF dictionary.
        /// </summary>
        public const string DuplicatePdfDictionaryKey = "An entry with the same key already exists in the PDF dictionary.";

        /// <summary>
        /// Index is greater than the length of the destination array.
        /// </summary>
        public const string IndexGreaterThanDestinationArray = "Index is greater than the length of the destination array.";

        /// <summary>
        /// The number of elements in the source collection is greater than the available space from index to the end of the destination array.
        /// </summary>
        public const string NotEnoughSpaceInDestinationArray = "The number of elements in the source collection is greater than the available space from index to the end of the destination array.";

        /// <summary>
        /// Multidimensional array is not supported for the current operation.
        /// </summary>
        public const string MultiDimensionalArrayNotSupported = "Multidimensional array is not supported for the current operation.";

        /// <summary>
        /// Array must have zero-based indexing to be supported for the current operation.
        /// </summary>
        public const string NonZeroBasedIndexedArrayNotSupported = "Array must have zero-based indexing to be supported for the current operation.";

        /// <summary>
        /// Destination array type is not compatible with the type of items in the collection.
        /// </summary>
        public const string DestinationArrayInvalidType = "Destination array type is not compatible with the type of items in the collection.";

        /// <summary>
        /// Current operation is not supported on PDF dictionary key or value collection. Use appropriate operation on PDF dictionary instead.
        /// </summary>
        public const string PdfDictionaryCollectionNotSupportedOperation = "Current operation is not supported on PDF dictionary key or value collection. Use appropriate operation on PDF dictionary instead.";

        /// <summary>
        /// The sequence of bytes contains illegal character.
        /// </summary>
        public const string PdfFilterIllegalCharacter = "The sequence of bytes contains illegal character.";

        /// <summary>
        /// PdfIndirectObject cannot be contained directly in the current PdfIndirectObject.
        /// </summary>
        public const string PdfIndirectObjectCannotBeContained = "PdfIndirectObject cannot be contained directly in the current PdfIndirectObject.";

        /// <summary>
        /// PdfStream is already opened. Make sure that Stream instance returned from PdfStream.Open method is disposed before calling PdfStream.Open method again.
        /// </summary>
        public const string PdfStreamAlreadyOpened = "PdfStream is already opened. Make sure that Stream instance returned from PdfStream.Open method is disposed before calling PdfStream.Open method again.";

        /// <summary>
        /// PdfStream is opened for writing and it cannot be read.
        /// </summary>
        public const string PdfStreamDataStreamCannotRead = "PdfStream is opened for writing and it cannot be read.";

        /// <summary>
        /// PdfStream is opened for reading and it cannot be written to.
        /// </summary>
        public const string PdfStreamDataStreamCannotWrite = "PdfStream is opened for reading and it cannot be written to.";

        /// <summary>
        /// The current basic PDF object is in read-only state and it cannot be modified.
        /// </summary>
        public const string PdfBasicContainerIsReadOnly = "The current basic PDF object is in read-only state and it cannot be modified.";

        /// <summary>
        /// Index is greater or equal to the count of this PDF collection instance or less than zero.
        /// </summary>
        public const string InvalidPdfCollectionIndex = "Index is greater or equal to the count of this PDF collection instance or less than zero.";

        /// <summary>
        /// Index is greater or equal to the count of this PDF filter collection instance or less than zero.
        /// </summary>
        public const string InvalidPdfFilterCollectionIndex = "Index is greater or equal to the count of this PDF filter collection instance or less than zero.";

        /// <summary>
        /// Dictionary is null.
        /// </summary>
        public const string PdfDictionaryIsNull = "Dictionary is null.";

        /// <summary>
        /// Dictionary entry value is null.
        /// </summary>
        public const string PdfDictionaryEntryValueIsNull = "Dictionary entry value is null.";

        /// <summary>
        /// Dictionary entry value is indirect object.
        /// </summary>
        public const string PdfDictionaryEntryValueIsIndirect = "Dictionary entry value is indirect object.";

        /// <summary>
        /// Dictionary entry value is indirect object with null value.
        /// </summary>
        public const string PdfDictionaryEntryValueIsIndirectNull = "Dictionary entry value is indirect object with null value.";

        /// <summary>
        /// Dictionary entry value is not indirect object.
        /// </summary>
        public const string PdfDictionaryEntryValueIsNotIndirect = "Dictionary entry value is not indirect object.";

        /// <summary>
        /// Dictionary entry is missing.
        /// </summary>
        public const string PdfDictionaryEntryIsMissing = "Dictionary entry is missing.";

        /// <summary>
        /// Dictionary entry cannot be removed or set to null.
        /// </summary>
        public const string PdfDictionaryEntryCannotBeRemoved = "Dictionary entry cannot be removed or set to null.";

        /// <summary>
        /// Dictionary entry value cannot be indirect object.
        /// </summary>
        public const string PdfDictionaryEntryValueCannotBeIndirect = "Dictionary entry value cannot be indirect object.";

        /// <summary>
        /// Dictionary entry value cannot be indirect object with null value.
        /// </summary>
        public const string PdfDictionaryEntryValueCannotBeIndirectNull = "Dictionary entry value cannot be indirect object with null value.";

        /// <summary>
        /// Array is null.
        /// </summary>
        public const string PdfArrayIsNull = "Array is null.";

        /// <summary>
        /// Array item is indirect object.
        /// </summary>
        public const string PdfArrayItemIsIndirect = "Array item is indirect object.";

        /// <summary>
        /// Array item is not indirect object.
        /// </summary>
        public const string PdfArrayItemIsNotIndirect = "Array item is not indirect object.";

        /// <summary>
        /// Array item is missing.
        /// </summary>
        public const string PdfArrayItemIsMissing = "Array item is missing.";

        /// <summary>
        /// Array must have an item at the specified index.
        /// </summary>
        public const string PdfArrayItemMustExist = "Array must have an item at the specified index.";

        /// <summary>
        /// Array item cannot be indirect object.
        /// </summary>
        public const string PdfArrayItemCannotBeIndirect = "Array item cannot be indirect object.";

        /// <summary>
        /// Predictor is not greater than 1.
        /// </summary>
        public const string PdfPredictorNotGreaterThanOne = "Predictor is not greater than 1.";

        /// <summary>
        /// EndOfLine entry is false or K entry is negative.
        /// </summary>
        public const string PdfEndOfLineOrKIsInvalid = "EndOfLine entry is false or K entry is negative.";

        /// <summary>
        /// The sum of offset and count is larger than the buffer length.
        /// </summary>
        public const string InvalidBufferSize = "The sum of offset and count is larger than the buffer length.";

        /// <summary>
        /// Crypt filter must be the first filter.
        /// </summary>
        public const string PdfCryptFilterMustBeFirst = "Crypt filter must be the first filter.";

        /// <summary>
        /// The sum of offset and count is larger than the buffer length.
        /// </summary>
        public const string InvalidStreamBufferOffsetCount = "The sum of offset and count is larger than the buffer length.";

        /// <summary>
        /// External PdfStream data is currently not supported.
        /// </summary>
        public const string ExternalPdfStreamDataNotSupported = "External PdfStream data is currently not supported.";

        /// <summary>
        /// Replacement character is not contained in the set of expected characters.
        /// </summary>
        public const string InvalidPdfReplacementCharacter = "Replacement character is not contained in the set of expected characters.";

        /// <summary>
        /// Value is not '\r', '\n' or "\r\n".
        /// </summary>
        public const string InvalidPdfEndOfLineMarker = "Value is not '\r', '\n' or \"\r\n\".";

        /// <summary>
        /// Number must have at least one digit.
        /// </summary>
        public const string InvalidPdfNumberEnd = "Number must have at least one digit.";

        /// <summary>
        /// Invalid character was detected while reading a number.
        /// </summary>
        public const string InvalidPdfNumberCharacter = "Invalid character was detected while reading a number.";

        /// <summary>
        /// Name must start with '/' character.
        /// </summary>
        public const string InvalidPdfNameStart = "Name must start with '/' character.";

        /// <summary>
        /// First character after '#' in hexadecimal notation of name should be hexadecimal digit.
        /// </summary>
        public const string InvalidPdfNameFirstDigitHexadecimalNotation = "First character after '#' in hexadecimal notation of name should be hexadecimal digit.";

        /// <summary>
        /// Second character after '#' in hexadecimal notation of name should be hexadecimal digit.
        /// </summary>
        public const string InvalidPdfNameSecondDigitHexadecimalNotation = "Second character after '#' in hexadecimal notation of name should be hexadecimal digit.";

        /// <summary>
        /// Literal string must start with '(' character.
        /// </summary>
        public const string InvalidPdfLiteralStringStart = "Literal string must start with '(' character.";

        /// <summary>
        /// End-of-file was reached before literal string was read entirely.
        /// </summary>
        public const string InvalidPdfLiteralStringEnd = "End-of-file was reached before literal string was read entirely.";

        /// <summary>
        /// End-of-file was reached before hexadecimal string was read entirely.
        /// </summary>
        public const string InvalidPdfHexadecimalStringEnd = "End-of-file was reached before hexadecimal string was read entirely.";

        /// <summary>
        /// Invalid character was detected while reading a hexadecimal string.
        /// </summary>
        public const string InvalidPdfHexadecimalStringCharacter = "Invalid character was detected while reading a hexadecimal string.";

        /// <summary>
        /// Array must start with '[' character.
        /// </summary>
        public const string InvalidPdfArrayStart = "Array must start with '[' character.";

        /// <summary>
        /// End-of-file was reached before array was read entirely.
        /// </summary>
        public const string InvalidPdfArrayEnd = "End-of-file was reached before array was read entirely.";

        /// <summary>
        /// Invalid character was detected while reading an array (array cannot contain keywords, just objects).
        /// </summary>
        public const string InvalidPdfArrayCharacter = "Invalid character was detected while reading an array (array cannot contain keywords, just objects).";

        /// <summary>
        /// End-of-file was reached before dictionary was read entirely.
        /// </summary>
        public const string InvalidPdfDictionaryEnd = "End-of-file was reached before dictionary was read entirely.";

        /// <summary>
        /// Missing second '&gt;' character to end the reading of dictionary.
        /// </summary>
        public const string InvalidPdfDictionaryEnd2 = "Missing second '>' character to end the reading of dictionary.";

        /// <summary>
        /// Invalid character was detected while reading a dictionary.
        /// </summary>
        public const string InvalidPdfDictionaryCharacter = "Invalid character was detected while reading a dictionary.";

        /// <summary>
        /// End-of-file was reached before dictionary entry was read entirely.
        /// </summary>
        public const string InvalidPdfDictionaryEntryEnd = "End-of-file was reached before dictionary entry was read entirely.";

        /// <summary>
        /// Invalid character was detected while reading a dictionary entry (dictionary entry cannot contain keywords, just objects).
        /// </summary>
        public const string InvalidPdfDictionaryEntryCharacter = "Invalid character was detected while reading a dictionary entry (dictionary entry cannot contain keywords, just objects).";

        /// <summary>
        /// Invalid character was detected while reading an object identifier number (either object number or generation number).
        /// </summary>
        public const string InvalidPdfObjectIdentifierNumberCharacter = "Invalid character was detected while reading an object identifier number (either object number or generation number).";

        /// <summary>
        /// Invalid character was detected while reading an object (token cannot be a keyword).
        /// </summary>
        public const string InvalidPdfObjectCharacter = "Invalid character was detected while reading an object (token cannot be a keyword).";

        /// <summary>
        /// The keyword 'stream' that follows the stream dictionary must be followed by an end-of-line marker consisting of either a CARRIAGE RETURN and a LINE FEED or just a LINE FEED, and not by a CARRIAGE RETURN alone.
        /// </summary>
        public const string InvalidPdfStreamStart = "The keyword 'stream' that follows the stream dictionary must be followed by an end-of-line marker consisting of either a CARRIAGE RETURN and a LINE FEED or just a LINE FEED, and not by a CARRIAGE RETURN alone.";

        /// <summary>
        /// There must be an end-of-line marker after the stream data and before 'endstream' keyword.
        /// </summary>
        public const string InvalidPdfStreamEnd = "There must be an end-of-line marker after the stream data and before 'endstream' keyword.";

        /// <summary>
        /// PDF file does not contain a valid PDF file header line (%PDF-N.n) in the first 1024 bytes.
        /// </summary>
        public const string InvalidPdfFileHeader = "PDF file does not contain a valid PDF file header line (%PDF-N.n) in the first 1024 bytes.";

        /// <summary>
        /// PDF file does not contain a valid PDF file footer lines (startxref, Byte_offset_of_last_cross-reference_section and %%EOF) in the last 1024 bytes.
        /// </summary>
        public const string InvalidPdfFileFooter = "PDF file does not contain a valid PDF file footer lines (startxref, Byte_offset_of_last_cross-reference_section and %%EOF) in the last 1024 bytes.";

        /// <summary>
        /// PDF cross-reference section contains subsections whose object numbers are overlapping.
        /// </summary>
        public const string InvalidPdfCrossReferenceSection = "PDF cross-reference section contains subsections whose object numbers are overlapping.";

        /// <summary>
        /// Invalid character was detected while reading a PDF cross-reference table subsection.
        /// </summary>
        public const string InvalidPdfCrossReferenceTableSubsectionCharacter = "Invalid character was detected while reading a PDF cross-reference table subsection.";

        /// <summary>
        /// Invalid character was detected while reading a PDF cross-reference table entry.
        /// </summary>
        public const string InvalidPdfCrossReferenceTableEntryCharacter = "Invalid character was detected while reading a PDF cross-reference table entry.";

        /// <summary>
        /// PDF file trailer dictionary must start with keyword 'trailer' and dictionary start sequence '&lt;&lt;'.
        /// </summary>
        public const string InvalidPdfFileTrailerDictionaryStart = "PDF file trailer dictionary must start with keyword 'trailer' and dictionary start sequence '<<'.";

        /// <summary>
        /// PDF file header has been read from a file or has been written to a file and cannot longer be changed.
        /// </summary>
        public const string PdfFileHeaderCannotBeChanged = "PDF file header has been read from a file or has been written to a file and cannot longer be changed.";

        /// <summary>
        /// PDF array item is not according to the specification.
        /// </summary>
        public const string InvalidPdfArrayItem = "PDF array item is not according to the specification.";

        /// <summary>
        /// PDF dictionary entry is not according to the specification.
        /// </summary>
        public const string InvalidPdfDictionaryEntry = "PDF dictionary entry is not according to the specification.";

        /// <summary>
        /// PDF cross-reference section must either start with 'xref' keyword or an object number of a cross-reference stream.
        /// </summary>
        public const string InvalidPdfFileCrossReferenceSectionStart = "PDF cross-reference section must either start with 'xref' keyword or an object number of a cross-reference stream.";

        /// <summary>
        /// Basic PDF object contains descendant indirect object that is contained in another PDF document.
        /// </summary>
        public const string InvalidPdfIndirectObjectDescendant = "Basic PDF object contains descendant indirect object that is contained in another PDF document.";

        /// <summary>
        /// Underlying basic PDF object is already used in some other context, so it cannot be used in the current context.
        /// </summary>
        public const string InvalidUnderlyingPdfBasicCollection = "Underlying basic PDF object is already used in some other context, so it cannot be used in the current context.";

        /// <summary>
        /// PDF document is not associated with any PDF file and therefore its changes cannot be saved. Use Save overload with parameters instead.
        /// </summary>
        public const string PdfDocumentNotAssociatedWithAnyFile = "PDF document is not associated with any PDF file and therefore its changes cannot be saved. Use Save overload with parameters instead.";

        /// <summary>
        /// Stream is not readable
        /// </summary>
        public const string StreamNoReadable = "Stream is not readable";

        /// <summary>
        /// Stream is not writable
        /// </summary>
        public const string StreamNotWritable = "Stream is not writable";

        /// <summary>
        /// Stream is not seekable
        /// </summary>
        public const string StreamNotSeekable = "Stream is not seekable";

        /// <summary>
        /// The source document of a clone context cannot be the same as the destination document.
        /// </summary>
        public const string InvalidCloneContextSource = "The source document of a clone context cannot be the same as the destination document.";

        /// <summary>
        /// Collection has a fixed size therefore no item can be added to it or be removed from it.
        /// </summary>
        public const string CollectionIsFixedSize = "Collection has a fixed size therefore no item can be added to it or be removed from it.";

        /// <summary>
        /// .NET platform on which the current code is executing doesn't support retrieving System.IO.Stream from a non-file path. As a workaround, use overload that accepts System.IO.Stream instead of System.String path.
        /// </summary>
        public const string CannotOpenNonFilePath = ".NET platform on which the current code is executing doesn't support retrieving System.IO.Stream from a non-file path. As a workaround, use overload that accepts System.IO.Stream instead of System.String path.";

        /// <summary>
        /// Document's modification ID cannot be equal to its creation ID.
        /// </summary>
        public const string PdfDocumentInvalidModificationId = "Document's modification ID cannot be equal to its creation ID.";

        /// <summary>
        /// Partial field names cannot contain a period.
        /// </summary>
        public const string InvalidPartialFieldName = "Partial field names cannot contain a period.";

        /// <summary>
        /// When a byte range digest is present in a signature, all values in the signature dictionary shall be direct objects.
        /// </summary>
        public const string SignatureContainsIndirectObjects = "When a byte range digest is present in a signature, all values in the signature dictionary shall be direct objects.";

        /// <summary>
        /// The signature field's value can be set to null only (thus removing the signature from the field). To set a non-null value, use any Sign method instead.
        /// </summary>
        public const string SignatureFieldValueNotNull = "The signature field's value can be set to null only (thus removing the signature from the field). To set a non-null value, use any Sign method instead.";

        /// <summary>
        /// The signature field's LockedFields property can be set to null only (thus removing the entry from the field). To set a non-null value, use any SetLockedFields method instead.
        /// </summary>
        public const string SignatureFieldLockedFieldsNotNull = "The signature field's LockedFields property can be set to null only (thus removing the entry from the field). To set a non-null value, use any SetLockedFields method instead.";

        /// <summary>
        /// The parameter is either null or an empty sequence.
        /// </summary>
        public const string SignatureFieldLockedFieldsEmpty = "The parameter is either null or an empty sequence.";

        /// <summary>
        /// The Excluded property of a PdfSignatureLockedFieldCollection must be set (to either false or true) before the PdfSignatureLockedFieldCollection can be modified.
        /// </summary>
        public const string InvalidSignatureLockedFieldCollectionEditState = "The Excluded property of a PdfSignatureLockedFieldCollection must be set (to either false or true) before the PdfSignatureLockedFieldCollection can be modified.";

        /// <summary>
        /// Supported PdfUserAccessPermissions are None, FillForm, and CommentAndFillForm.
        /// </summary>
        public const string NotSupportedSignatureUserAccessPermission = "Supported PdfUserAccessPermissions are None, FillForm, and CommentAndFillForm.";

        /// <summary>
        /// The document's author signature can be set to null only (so consumer applications won't prevent the author's disallowed changes but will instead mark the author's signature as invalid if any of the disallowed changes were done after the author signed the document). To set a non-null value, use the Sign method with a PdfSigner whose AuthorPermission is not null.
        /// </summary>
        public const string DocumentAuthorSignatureNotNull = "The document's author signature can be set to null only (so consumer applications won't prevent the author's disallowed changes but will instead mark the author's signature as invalid if any of the disallowed changes were done after the author signed the document). To set a non-null value, use the Sign method with a PdfSigner whose AuthorPermission is not null.";

        /// <summary>
        /// The document can contain only one author signature and it shall be the value of the first signed field in the document. It enables the author to specify what changes shall be permitted to be made to the document.
        /// </summary>
        public const string AuthorSignatureNotFirst = "The document can contain only one author signature and it shall be the value of the first signed field in the document. It enables the author to specify what changes shall be permitted to be made to the document.";

        /// <summary>
        /// Current encryption information is used to read or write an encrypted PDF file and cannot be changed. Set new encryption information instead.
        /// </summary>
        public const string EncryptionCannotBeChanged = "Current encryption information is used to read or write an encrypted PDF file and cannot be changed. Set new encryption information instead.";

        /// <summary>
        /// PDF document contains a digital signature, therefore its encryption cannot be changed because that would invalidate the signature.
        /// </summary>
        public const string EncryptionCannotBeChangedInSignedDocument = "PDF document contains a digital signature, therefore its encryption cannot be changed because that would invalidate the signature.";

        /// <summary>
        /// PDF document ID cannot be changed when saving it to the same (incremental update) encrypted PDF file.
        /// </summary>
        public const string EncryptionIncrementalCreationIdCannotBeChanged = "PDF document ID cannot be changed when saving it to the same (incremental update) encrypted PDF file.";

        /// <summary>
        /// The specified encryption level is not supported. Supported encryption levels for password-based encryption are: 40-bit RC4, 128-bit RC4, 128-bit AES and 256-bit AES.
        /// </summary>
        public const string EncryptionLevelNotSupported = "The specified encryption level is not supported. Supported encryption levels for password-based encryption are: 40-bit RC4, 128-bit RC4, 128-bit AES and 256-bit AES.";

        /// <summary>
        /// Encryption information specified in the PDF file is not according to PDF standard.
        /// </summary>
        public const string EncryptionNotConformant = "Encryption information specified in the PDF file is not according to PDF standard.";

        /// <summary>
        /// The digital ID source must be an instance of a System.Security.Cryptography.X509Certificates.X509Certificate2 or System.Security.Cryptography.CspParameters type.
        /// </summary>
        public const string DigitalIdSourceInvalidType = "The digital ID source must be an instance of a System.Security.Cryptography.X509Certificates.X509Certificate2 or System.Security.Cryptography.CspParameters type.";

        /// <summary>
        /// The certificate source must be an instance of a System.Security.Cryptography.X509Certificates.X509Certificate2 type.
        /// </summary>
        public const string CertificateSourceInvalidType = "The certificate source must be an instance of a System.Security.Cryptography.X509Certificates.X509Certificate2 type.";

        /// <summary>
        /// Stream length is indirect object and therefore stream cannot be parsed.
        /// </summary>
        public const string IndirectStreamLengthWhileParsingStream = "Stream length is indirect object and therefore stream cannot be parsed.";

        /// <summary>
        /// Stream is not in FDF or XFDF format.
        /// </summary>
        public const string StreamNotFdfOrXfdf = "Stream is not in FDF or XFDF format.";

        /// <summary>
        /// File extension must be specified in PdfInteractiveForm.ExportData method overload that doesn't accept PdfFormDataFormat parameter. If you don't want to specify file extension use PdfInteractiveForm.ExportData method overload that accepts PdfFormDataFormat parameter.
        /// </summary>
        public const string FormExportDataNoFileExtension = "File extension must be specified in PdfInteractiveForm.ExportData method overload that doesn't accept PdfFormDataFormat parameter. If you don't want to specify file extension use PdfInteractiveForm.ExportData method overload that accepts PdfFormDataFormat parameter.";

        /// <summary>
        /// File extension is either not supported or not recognized. To specify file format explicitly, use PdfInteractiveForm.ExportData method overload that accepts PdfFormDataFormat parameter.
        /// </summary>
        public const string FormExportDataInvalidFileExtension = "File extension is either not supported or not recognized. To specify file format explicitly, use PdfInteractiveForm.ExportData method overload that accepts PdfFormDataFormat parameter.";

        /// <summary>
        /// PDF interactive form can be exported to either FDF or XFDF file format.
        /// </summary>
        public const string FormExportDataFormatNotSupported = "PDF interactive form can be exported to either FDF or XFDF file format.";

        /// <summary>
        /// May be set only if the MultiLine, Password, and UsedForFileSelection properties are set to false.
        /// </summary>
        public const string InvalidCombOfCharacters = "May be set only if the MultiLine, Password, and UsedForFileSelection properties are set to false.";

        /// <summary>
        /// Invalid field item object type.
        /// </summary>
        public const string InvalidFieldType = "Invalid field item object type.";

        /// <summary>
        /// File extension must be specified in PdfImageContent.Save method overload that doesn't accept ImageSaveOptions parameter. If you don't want to specify file extension use PdfImageContent.Save method overload that accepts ImageSaveOptions parameter.
        /// </summary>
        public const string InvalidImageSaveNoFileExtension = "File extension must be specified in PdfImageContent.Save method overload that doesn't accept ImageSaveOptions parameter. If you don't want to specify file extension use PdfImageContent.Save method overload that accepts ImageSaveOptions parameter.";

        /// <summary>
        /// File extension is either not supported or not recognized. To specify file format explicitly, use PdfImageContent.Save method overload that accepts ImageSaveOptions parameter.
        /// </summary>
        public const string InvalidImageSaveFileExtension = "File extension is either not supported or not recognized. To specify file format explicitly, use PdfImageContent.Save method overload that accepts ImageSaveOptions parameter.";

        /// <summary>
        /// File extension is either not supported or not recognized. To specify file format explicitly, use PdfDocument.Save method overload that accepts SaveOptions parameter.
        /// </summary>
        public const string InvalidSaveFileExtension = "File extension is either not supported or not recognized. To specify file format explicitly, use PdfDocument.Save method overload that accepts SaveOptions parameter.";

        /// <summary>
        /// Digital ID doesn't have a private key.
        /// </summary>
        public const string DigitalIdNoPrivateKey = "Digital ID doesn't have a private key.";

        /// <summary>
        /// Left, Center and Right alignments are supported for annotation's appearance text.
        /// </summary>
        public const string InvalidFieldAppearanceTextAlignment = "Left, Center and Right alignments are supported for annotation's appearance text.";

        /// <summary>
        /// The content is not editable. To edit PdfForm's content, use PdfForm.Content property.
        /// </summary>
        public const string ContentNotEditable = "The content is not editable. To edit PdfForm's content, use PdfForm.Content property.";

        /// <summary>
        /// The content is editable only between calls to PdfContent.BeginEdit and PdfContent.EndEdit or PdfContent.CancelEdit methods.
        /// </summary>
        public const string ContentExplicitlyEditable = "The content is editable only between calls to PdfContent.BeginEdit and PdfContent.EndEdit or PdfContent.CancelEdit methods.";

        /// <summary>
        /// PdfFileSpecification.EmbeddedFile property is null.
        /// </summary>
        public const string FileSpecificationEmbeddedFileIsNull = "PdfFileSpecification.EmbeddedFile property is null.";

        /// <summary>
        /// PdfFileSpecification.AssociatedRelationshipType property of the associated file is not set.
        /// </summary>
        public const string AssociatedFileAssociatedRelationshipTypeIsNotSet = "PdfFileSpecification.AssociatedRelationshipType property of the associated file is not set.";

        /// <summary>
        /// PdfFileSpecification.EmbeddedFile.ModificationDate property of the associated file is not set.
        /// </summary>
        public const string AssociatedEmbeddedFileModificationDateIsNotSet = "PdfFileSpecification.EmbeddedFile.ModificationDate property of the associated file is not set.";

        /// <summary>
        /// PdfFileSpecification.EmbeddedFile.MediaType property is not set.
        /// </summary>
        public const string AssociatedEmbeddedFileMediaTypeIsNotSet = "PdfFileSpecification.EmbeddedFile.MediaType property is not set.";

        /// <summary>
        /// The PdfFileSpecification '{0}' is not in the PDF portfolio.
        /// </summary>
        public const string FileNotInPortfolio = "The PdfFileSpecification '{0}' is not in the PDF portfolio.";

        /// <summary>
        /// The PdfPortfolioFolder '{0}' is not in the PDF portfolio.
        /// </summary>
        public const string FolderNotInPortfolio = "The PdfPortfolioFolder '{0}' is not in the PDF portfolio.";

        /// <summary>
        /// The PdfFileSpecification '{0}' is already in the PDF portfolio.
        /// </summary>
        public const string FileAlreadyInPortfolio = "The PdfFileSpecification '{0}' is already in the PDF portfolio.";

        /// <summary>
        /// The PdfPortfolioFolder '{0}' is already in the PDF portfolio.
        /// </summary>
        public const string FolderAlreadyInPortfolio = "The PdfPortfolioFolder '{0}' is already in the PDF portfolio.";

        /// <summary>
        /// The folder with path '{0}' either doesn't exist or an error occured while trying to determine if the specified folder exists. This can occur in situations that raise exceptions such as passing a folder path with invalid characters or too many characters, a failing or missing disk, or if the caller does not have permission to read the folder.
        /// </summary>
        public const string FileSystemFolderDoesntExist = "The folder with path '{0}' either doesn't exist or an error occured while trying to determine if the specified folder exists. This can occur in situations that raise exceptions such as passing a folder path with invalid characters or too many characters, a failing or missing disk, or if the caller does not have permission to read the folder.";

        /// <summary>
        /// Key named 'Type' is reserved and cannot be used.
        /// </summary>
        public const string TypeKeyReserved = "Key named 'Type' is reserved and cannot be used.";

        /// <summary>
        /// The '{0}' PdfPortfolioField key is not in the PDF portfolio.
        /// </summary>
        public const string FieldWithKeyNotInPortfolio = "The '{0}' PdfPortfolioField key is not in the PDF portfolio.";

        /// <summary>
        /// The PdfDigitalId.Certificate property is not set.
        /// </summary>
        public const string DigitalIdCertificateNotSet = "The PdfDigitalId.Certificate property is not set.";

        /// <summary>
        /// The PdfDigitalId.Certificate property is already set.
        /// </summary>
        public const string DigitalIdCertificateAlreadySet = "The PdfDigitalId.Certificate property is already set.";

        /// <summary>
        /// Form's bounding box must have a default origin (left and bottom must be zero) and size equal to the size of the signature field bounds.
        /// </summary>
        public const string InvalidSignatureFormBoundingBox = "Form's bounding box must have a default origin (left and bottom must be zero) and size equal to the size of the signature field bounds.";

        /// <summary>
        /// All padding values must be greater than or equal to 0, the sum of the left and right values must be less than the width of the annotation bounds, and the sum of the bottom and top values must be less than the height of the annotation bounds.
        /// </summary>
        public const string InvalidBoundsPadding = "All padding values must be greater than or equal to 0, the sum of the left and right values must be less than the width of the annotation bounds, and the sum of the bottom and top values must be less than the height of the annotation bounds.";

        #region Implementation

        /// <summary>
        /// The sign of page picks the document. A positive page links to that page of the ISO
        /// 32000-1:2008 specification, for example page 42 gives "#page=42". A negative page links
        /// to the older PDF Reference 1.7 instead, and is negated first so the anchor stays
        /// positive: page -42 gives "#page=42" in that document. Zero links to a whole document
        /// with no page anchor. The version2 flag is read only when page is zero; it then chooses
        /// the ISO 32000-2 standard page over the 2008 specification.
        /// </summary>
        public static string GetHelpLink(int page, bool version2 = false) =>
            page > 0
                ? "https://opensource.adobe.com/dc-acrobat-sdk-docs/standards/pdfstandards/pdf/PDF32000_2008.pdf#page=" + page
                : page < 0
                    ? "https://opensource.adobe.com/dc-acrobat-sdk-docs/pdfstandards/pdfreference1.7old.pdf#page=" + (-page)
                    : version2
                        ? "https://www.iso.org/standard/63534.html"
                        : "https://opensource.adobe.com/dc-acrobat-sdk-docs/standards/pdfstandards/pdf/PDF32000_2008.pdf";

        /// <summary>
        /// Dictionary entry value is not {0} name.
        /// </summary>
        public static string PdfDictionaryEntryValueIsNotCorrectName(object entry) => Format("Dictionary entry value is not {0} name.", entry);

        /// <summary>
        /// Dictionary entry value is not {0} name.
        /// </summary>
        public static string PdfDictionaryEntryValueIsNotCorrectName(System.Collections.IEnumerable entries) => Format("Dictionary entry value is not {0} name.", Join(entries, ", ", false));

        /// <summary>
        /// Array item is not /{0}.
        /// </summary>
        public static string PdfArrayItemIsNotCorrectName(object item) => Format("Array item is not /{0}.", item);

        /// <summary>
        /// PDF filter at index {0} in PDF filter collection is no longer {1} filter. Please retrieve a new instance of PDF filter from PDF filter collection at index {0}.
        /// </summary>
        public static string PdfFilterIsInvalid(object index, object value) => Format("PDF filter at index {0} in PDF filter collection is no longer {1} filter. Please retrieve a new instance of PDF filter from PDF filter collection at index {0}.", index, value);

        /// <summary>
        /// Dictionary entry value is not of type {0}.
        /// </summary>
        public static string PdfDictionaryEntryValueIsNotOfType(object value) => Format("Dictionary entry value is not of type {0}.", value);

        /// <summary>
        ///  Dictionary entry indirect object value must be of type {0}.
        /// </summary>
        public static string PdfDictionaryEntryIndirectObjectValueMustBeAppropriateType(object value) => Format("Dictionary entry indirect object value must be of type {0}.", value);

        /// <summary>
        ///  Dictionary entry value must be of type {0}.
        /// </summary>
        public static string PdfDictionaryEntryValueMustBeAppropriateType(object value) => Format("Dictionary entry value must be of type {0}.", value);

        /// <summary>
        /// Array item is not of type {0}.
        /// </summary>
        public static string PdfArrayItemIsNotOfType(object value) => Format("Array item is not of type {0}.", value);

        /// <summary>
        ///  Array item indirect object value must be of type {0}.
        /// </summary>
        public static string PdfArrayItemIndirectObjectValueMustBeAppropriateType(object value) => Format("Array item indirect object value must be of type {0}.", value);

        /// <summary>
        ///  Array item must be of type {0}.
        /// </summary>
        public static string PdfArrayItemMustBeAppropriateType(object value) => Format("Array item must be of type {0}.", value);

        /// <summary>
        /// Value {0} of enumeration {1} is not supported in the requested operation.
        /// </summary>
        public static string PdfEnumNotSupported(object value, object enumType) => Format("Value {0} of enumeration {1} is not supported in the requested operation.", value, enumType);

        /// <summary>
        /// {0} data using filter '{1}' is currently not supported.
        /// </summary>
        public static string PdfFilterOpenNotSupported(object value, object filter) => Format("{0} data using filter '{1}' is currently not supported.", value, filter);

        /// <summary>
        /// Entry '{0}' in PdfStream's dictionary has changed since the last time when data was encoded to PdfStream. As a result, data cannot be decoded from PdfStream anymore. Make sure entry '{0}' is no longer changed after data has been encoded to PdfStream.
        /// </summary>
        public static string InvalidPdfStreamEncodedDataState(object entry) => Format("Entry '{0}' in PdfStream's dictionary has changed since the last time when data was encoded to PdfStream. As a result, data cannot be decoded from PdfStream anymore. Make sure entry '{0}' is no longer changed after data has been encoded to PdfStream.", entry);

        /// <summary>
        ///  Invalid character '{0}' was read at index {1} in keyword "{2}".
        /// </summary>
        public static string InvalidPdfKeywordCharacter(object character, object index, object keyword) => Format("Invalid character '{0}' was read at index {1} in keyword \"{2}\".", character, index, keyword);

        /// <summary>
        ///  Extra regular character '{0}' was read after the keyword "{1}".
        /// </summary>
        public static string InvalidPdfKeywordEnd(object character, object keyword) => Format("Extra regular character '{0}' was read after the keyword \"{1}\".", character, keyword);

        /// <summary>
        /// PDF file stream {0} is not readable or writable.
        /// </summary>
        public static string InvalidPdfFileStream(object value) => Format("PDF file stream {0} is not readable or writable.", value);

        /// <summary>
        /// PDF array must contain {0} items.
        /// </summary>
        public static string InvalidPdfArrayLength(object length) => Format("PDF array must contain {0} items.", length);

        /// <summary>
        /// {0} is already contained in some {1}. Remove it from that {1} first.
        /// </summary>
        public static string PdfObjectAlreadyContained(object item, object collection) => Format("{0} is already contained in some {1}. Remove it from that {1} first.", item, collection);

        /// <summary>
        /// {0} is not contained in the {1}.
        /// </summary>
        public static string PdfObjectNotContained(object item, object collection) => Format("{0} is not contained in the {1}.", item, collection);

        /// <summary>
        /// The {0} is empty.
        /// </summary>
        public static string CollectionIsEmpty(object collection) => Format("The {0} is empty.", collection);

        /// <summary>
        /// The {0} value cannot be set for the {1} view type.
        /// </summary>
        public static string InvalidPdfDestinationValue(object value, object viewType) => Format("The {0} value cannot be set for the {1} view type.", value, viewType);

        /// <summary>
        /// The number of passed parameters is not according to the documentation for a {0} view type.
        /// </summary>
        public static string InvalidPdfDestinationParameters(object viewType) => Format("The number of passed parameters is not according to the documentation for a {0} view type.", viewType);

        /// <summary>
        /// The current operation requires that {0} is associated with some PdfDocument.
        /// </summary>
        public static string NoAssociatedPdfDocument(object value) => Format("The current operation requires that {0} is associated with some PdfDocument.", value);

        /// <summary>
        /// Object cannot be read because the PDF file is closed. Make sure to call {0}.{1} before the PDF file is closed.
        /// </summary>
        public static string CannotReadObjectFileClosed(object className, object member) => Format("Object cannot be read because the PDF file is closed. Make sure to call {0}.{1} before the PDF file is closed.", className, member);

        /// <summary>
        /// PDF document already has an ID. To modify the ID, use {0} property of the document's ID
        /// </summary>
        public static string PdfDocumentAlreadyHasId(object property) => Format("PDF document already has an ID. To modify the ID, use {0} property of the document's ID", property);

        /// <summary>
        /// The {0} already belongs to a {1} or is a root {0}.
        /// </summary>
        public static string ElementIsAttached(object item, object parent) => Format("The {0} already belongs to a {1} or is a root {0}.", item, parent);

        /// <summary>
        /// The {0} belongs to a different {1} than the current {2}.
        /// </summary>
        public static string ExternalElementDocument(object item, object parent, object currentParent) => Format("The {0} belongs to a different {1} than the current {2}.", item, parent, currentParent);

        /// <summary>
        /// The {0} is not contained in the current {1}.
        /// </summary>
        public static string ExternalElement(object item, object parent) => Format("The {0} is not contained in the current {1}.", item, parent);

        /// <summary>
        /// PDF file cannot be signed/timestamped because signature field '{0}' is not contained in the document's interactive form.
        /// </summary>
        public static string SignatureFieldNotContainedInForm(object field) => Format("PDF file cannot be signed/timestamped because signature field '{0}' is not contained in the document's interactive form.", field);

        /// <summary>
        /// Signing or timestamping of the PDF file has already been initiated on signature field '{0}' in this PDF document. Finish that signing/timestamping by calling any of the PdfDocument.Save Overload before initiating a new signing/timestamping on this signature field.
        /// </summary>
        public static string SigningAlreadyInProgress(object field) => Format("Signing or timestamping of the PDF file has already been initiated on signature field '{0}' in this PDF document. Finish that signing/timestamping by calling any of the PdfDocument.Save Overload before initiating a new signing/timestamping on this signature field.", field);

        /// <summary>
        /// Signature's Contents entry is not initialized. Set {0} property of a {1} instance returned by {2}.Sign or {2}.Timestamp method to an estimated size of the signature/timestamp (in bytes).
        /// </summary>
        public static string SignatureContentsNotInitialized(object property, object instance, object returnedBy) => Format("Signature's Contents entry is not initialized. Set {0} property of a {1} instance returned by {2}.Sign or {2}.Timestamp method to an estimated size of the signature/timestamp (in bytes).", property, instance, returnedBy);

        /// <summary>
        /// The ContentsLength property of a PdfSignature instance returned by PdfSignatureField.Sign or PdfSignatureField.Timestamp method was estimated to a too small value. Estimated value was {0} bytes, but the actual signature contains {1} bytes.
        /// </summary>
        public static string EstimatedSignatureContentsTooSmall(object estimatedSize, object actualSize) => Format("The ContentsLength property of a PdfSignature instance returned by PdfSignatureField.Sign or PdfSignatureField.Timestamp method was estimated to a too small value. Estimated value was {0} bytes, but the actual signature contains {1} bytes.", estimatedSize, actualSize);

        /// <summary>
        /// The value must be a multiple of {0}.
        /// </summary>
        public static string ValueMustBeMultipleOf(object multipleOf) => Format("The value must be a multiple of {0}.", multipleOf);

        /// <summary>
        /// PDF file is encrypted and Document Open password (supplied via {0}) is invalid.
        /// </summary>
        public static string EncryptionDocumentOpenPasswordInvalid(object passwordSource) => Format("PDF file is encrypted and Document Open password (supplied via {0}) is invalid.", passwordSource);

        /// <summary>
        /// {0} characters must be supported by PDFDocEncoding.
        /// </summary>
        public static string EncryptionRevision4OrLessPasswordInvalid(object characters) => Format("{0} characters must be supported by PDFDocEncoding.", characters);

        /// <summary>
        /// PDF file is encrypted using a security handler '{0}' which is currently not supported.
        /// </summary>
        public static string EncryptionFilterNotSupported(object handler) => Format("PDF file is encrypted using a security handler '{0}' which is currently not supported.", handler);

        /// <summary>
        /// Interactive form already contains {0} field '{1}'. A newly added form field must also be {0} field since it has the same name or change the name of a newly added {2} field to a value other than '{1}'.
        /// </summary>
        public static string InvalidFieldTypeOfNewFieldWithExistingName(object existingFieldType, object fieldName, object newFieldType) => Format("Interactive form already contains {0} field '{1}'. A newly added form field must also be {0} field since it has the same name or change the name of a newly added {2} field to a value other than '{1}'.", existingFieldType, fieldName, newFieldType);

        /// <summary>
        /// String '{0}' cannot be encoded with {1}.
        /// </summary>
        public static string StringNotEncodable(object str, object encoding) => Format("String '{0}' cannot be encoded with {1}.", str, encoding);

        #endregion

        #endregion
    }
}
