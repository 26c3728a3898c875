/*
 * Holds the PDF layer's error texts and help addresses. Most members are fixed message constants;
 * the static methods drop caller values into sentence templates through the inherited Format and
 * Join helpers. GetHelpLink builds a specification address from a page number, and the number's
 * sign picks which document it points to. The class keeps no state, and nothing has to be called
 * in any order.
 */
using System.Collections;

namespace RalsaLin.Pdf
{
	/// <summary>
	/// Abstract and made only of const and static members, so it is never instantiated. Deriving
	/// from RalsaLin.Messages lets the methods below call Format and Join without qualifying them.
	/// </summary>
	internal abstract class Messages
		: RalsaLin.Messages
	{
		public const string ArgumentGuidEmpty = "Argument cannot be empty globally unique identifier (GUID).";
        /// <summary>
        /// Covers both NaN and the two infinities in one text. Callers cannot tell from the message
        /// which of the three values was seen.
        /// </summary>
        public const string InvalidDoubleValue = "Value is either NaN or Infinity.";
        /// <summary>
        /// The stated limit is 127 characters, so a 127-character name still fits. A 128-character
        /// name is the shortest one this text describes.
        /// </summary>
        public const string InvalidNameLength = "Name contains more than 127 characters.";
        /// <summary>
        /// Refers to the character with code 0 anywhere in the name, not only at its end.
        /// </summary>
        public const string InvalidNameValue = "Name contains a NUL (0) character.";
        /// <summary>
        /// Valid indexes run from 0 to length minus 1. For a 3-character string, both 3 and -1 fall
        /// under this text.
        /// </summary>
        public const string InvalidPdfStringIndex = "Index is greater or equal to the length of this PDF string instance or less than zero.";
        /// <summary>
        /// The text itself points callers to PdfObject.Null as the value to use in place of a C#
        /// null.
        /// </summary>
        public const string PdfObjectIsNull = "PdfObject cannot be null. Use PdfObject.Null value instead.";
        /// <summary>
        /// This and the next two texts describe the three ways an object can be refused as a child:
        /// it already has a container, it is the container itself, or it is a stream placed where
        /// streams are not allowed.
        /// </summary>
        public const string PdfBasicObjectAlreadyContained = "PdfObject is already contained in some other PdfObject.";
        public const string PDfObjectCannotContainItself = "PdfObject cannot contain itself.";
        public const string PdfStreamCannotBeContained = "PdfStream cannot be contained directly in the current PdfObject.";
        public const string InvalidPdfArrayIndex = "Index is greater or equal to the length of this PDF array instance or less than zero.";
        /// <summary>
        /// This and the next text follow the usual enumerator rules. Moving an enumerator after the
        /// collection changes gets the first text. Reading Current before the first MoveNext or
        /// after the last item gets the second.
        /// </summary>
        public const string InvalidEnumeratorState = "The collection was modified after the enumerator was created.";
        public const string InvalidEnumeratorPosition = "The enumerator is positioned before the first element of the collection or after the last element.";
        public const string DuplicatePdfDictionaryKey = "An entry with the same key already exists in the PDF dictionary.";
        /// <summary>
        /// This group of five texts covers the checks for copying items into a destination array.
        /// For example, with a 5-slot destination, index 6 is past its length, and index 3 leaves 2
        /// slots, so 4 source items do not fit.
        /// </summary>
        public const string IndexGreaterThanDestinationArray = "Index is greater than the length of the destination array.";
        public const string NotEnoughSpaceInDestinationArray = "The number of elements in the source collection is greater than the available space from index to the end of the destination array.";
        public const string MultiDimensionalArrayNotSupported = "Multidimensional array is not supported for the current operation.";
        public const string NonZeroBasedIndexedArrayNotSupported = "Array must have zero-based indexing to be supported for the current operation.";
        public const string DestinationArrayInvalidType = "Destination array type is not compatible with the type of items in the collection.";
        /// <summary>
        /// Key and value views of a dictionary are read-only here. The text sends edits to the
        /// dictionary itself.
        /// </summary>
        public const string PdfDictionaryCollectionNotSupportedOperation = "Current operation is not supported on PDF dictionary key or value collection. Use appropriate operation on PDF dictionary instead.";
        public const string PdfFilterIllegalCharacter = "The sequence of bytes contains illegal character.";
        public const string PdfIndirectObjectCannotBeContained = "PdfIndirectObject cannot be contained directly in the current PdfIndirectObject.";
        /// <summary>
        /// Streams must be opened one at a time. The Stream returned by Open has to be disposed
        /// before Open is called again.
        /// </summary>
        public const string PdfStreamAlreadyOpened = "PdfStream is already opened. Make sure that Stream instance returned from PdfStream.Open method is disposed before calling PdfStream.Open method again.";
        /// <summary>
        /// Reading and writing are exclusive per opening, so a stream opened for writing refuses
        /// reads and the reverse.
        /// </summary>
        public const string PdfStreamDataStreamCannotRead = "PdfStream is opened for writing and it cannot be read.";
        public const string PdfStreamDataStreamCannotWrite = "PdfStream is opened for reading and it cannot be written to.";
        public const string PdfBasicContainerIsReadOnly = "The current basic PDF object is in read-only state and it cannot be modified.";
        public const string InvalidPdfCollectionIndex = "Index is greater or equal to the count of this PDF collection instance or less than zero.";
        public const string InvalidPdfFilterCollectionIndex = "Index is greater or equal to the count of this PDF filter collection instance or less than zero.";
        public const string PdfDictionaryIsNull = "Dictionary is null.";
        public const string PdfDictionaryEntryValueIsNull = "Dictionary entry value is null.";
        public const string PdfDictionaryEntryValueIsIndirect = "Dictionary entry value is indirect object.";
        public const string PdfDictionaryEntryValueIsIndirectNull = "Dictionary entry value is indirect object with null value.";
        public const string PdfDictionaryEntryValueIsNotIndirect = "Dictionary entry value is not indirect object.";
        public const string PdfDictionaryEntryIsMissing = "Dictionary entry is missing.";
        /// <summary>
        /// This and the next two texts are for required or constrained entries. Such an entry
        /// cannot be removed or nulled, and cannot hold an indirect object, or an indirect object
        /// whose value is null.
        /// </summary>
        public const string PdfDictionaryEntryCannotBeRemoved = "Dictionary entry cannot be removed or set to null.";
        public const string PdfDictionaryEntryValueCannotBeIndirect = "Dictionary entry value cannot be indirect object.";
        public const string PdfDictionaryEntryValueCannotBeIndirectNull = "Dictionary entry value cannot be indirect object with null value.";
        public const string PdfArrayIsNull = "Array is null.";
        public const string PdfArrayItemIsIndirect = "Array item is indirect object.";
        public const string PdfArrayItemIsNotIndirect = "Array item is not indirect object.";
        public const string PdfArrayItemIsMissing = "Array item is missing.";
        public const string PdfArrayItemMustExist = "Array must have an item at the specified index.";
        public const string PdfArrayItemCannotBeIndirect = "Array item cannot be indirect object.";
        /// <summary>
        /// A predictor of 1 or less is refused, so 2 is the smallest value that passes this rule.
        /// </summary>
        public const string PdfPredictorNotGreaterThanOne = "Predictor is not greater than 1.";
        /// <summary>
        /// Either condition alone is enough for this text: EndOfLine being false, or K being below
        /// zero.
        /// </summary>
        public const string PdfEndOfLineOrKIsInvalid = "EndOfLine entry is false or K entry is negative.";
        /// <summary>
        /// Same wording as InvalidStreamBufferOffsetCount. For a 10-byte buffer, offset 6 with
        /// count 5 sums to 11 and falls under both.
        /// </summary>
        public const string InvalidBufferSize = "The sum of offset and count is larger than the buffer length.";
        /// <summary>
        /// When a crypt filter is in a filter chain, it must be at index 0.
        /// </summary>
        public const string PdfCryptFilterMustBeFirst = "Crypt filter must be the first filter.";
        public const string InvalidStreamBufferOffsetCount = "The sum of offset and count is larger than the buffer length.";
        public const string ExternalPdfStreamDataNotSupported = "External PdfStream data is currently not supported.";
        public const string InvalidPdfReplacementCharacter = "Replacement character is not contained in the set of expected characters.";
        /// <summary>
        /// In this ordinary C# literal, \r and \n become real carriage-return and line-feed
        /// characters. The message text therefore holds control characters, not backslash
        /// sequences.
        /// </summary>
        public const string InvalidPdfEndOfLineMarker = "Value is not '\r', '\n' or \"\r\n\".";
        /// <summary>
        /// A number with no digits at all, such as a lone sign or a lone period, gets this text
        /// rather than the character text below.
        /// </summary>
        public const string InvalidPdfNumberEnd = "Number must have at least one digit.";
        public const string InvalidPdfNumberCharacter = "Invalid character was detected while reading a number.";
        public const string InvalidPdfNameStart = "Name must start with '/' character.";
        /// <summary>
        /// A '#' in a name must be followed by two hexadecimal digits. "#2G" fails on the second
        /// digit, and "#G2" fails on the first.
        /// </summary>
        public const string InvalidPdfNameFirstDigitHexadecimalNotation = "First character after '#' in hexadecimal notation of name should be hexadecimal digit.";
        public const string InvalidPdfNameSecondDigitHexadecimalNotation = "Second character after '#' in hexadecimal notation of name should be hexadecimal digit.";
        public const string InvalidPdfLiteralStringStart = "Literal string must start with '(' character.";
        public const string InvalidPdfLiteralStringEnd = "End-of-file was reached before literal string was read entirely.";
        public const string InvalidPdfHexadecimalStringEnd = "End-of-file was reached before hexadecimal string was read entirely.";
        public const string InvalidPdfHexadecimalStringCharacter = "Invalid character was detected while reading a hexadecimal string.";
        public const string InvalidPdfArrayStart = "Array must start with '[' character.";
        public const string InvalidPdfArrayEnd = "End-of-file was reached before array was read entirely.";
        public const string InvalidPdfArrayCharacter = "Invalid character was detected while reading an array (array cannot contain keywords, just objects).";
        public const string InvalidPdfDictionaryEnd = "End-of-file was reached before dictionary was read entirely.";
        /// <summary>
        /// A dictionary ends with two '&gt;' characters. This text is for a single '&gt;' followed
        /// by anything else, which is different from reaching end-of-file.
        /// </summary>
        public const string InvalidPdfDictionaryEnd2 = "Missing second '>' character to end the reading of dictionary.";
        public const string InvalidPdfDictionaryCharacter = "Invalid character was detected while reading a dictionary.";
        public const string InvalidPdfDictionaryEntryEnd = "End-of-file was reached before dictionary entry was read entirely.";
        public const string InvalidPdfDictionaryEntryCharacter = "Invalid character was detected while reading a dictionary entry (dictionary entry cannot contain keywords, just objects).";
        public const string InvalidPdfObjectIdentifierNumberCharacter = "Invalid character was detected while reading an object identifier number (either object number or generation number).";
        public const string InvalidPdfObjectCharacter = "Invalid character was detected while reading an object (token cannot be a keyword).";
        /// <summary>
        /// CRLF and LF alone are accepted after the stream keyword. A lone CR is the case this text
        /// rejects.
        /// </summary>
        public const string InvalidPdfStreamStart = "The keyword 'stream' that follows the stream dictionary must be followed by an end-of-line marker consisting of either a CARRIAGE RETURN and a LINE FEED or just a LINE FEED, and not by a CARRIAGE RETURN alone.";
        public const string InvalidPdfStreamEnd = "There must be an end-of-line marker after the stream data and before 'endstream' keyword.";
        /// <summary>
        /// The header line is looked for only within the first 1024 bytes. A header starting after
        /// that window counts as missing.
        /// </summary>
        public const string InvalidPdfFileHeader = "PDF file does not contain a valid PDF file header line (%PDF-N.n) in the first 1024 bytes.";
        /// <summary>
        /// Likewise, the startxref, offset and %%EOF lines are expected within the last 1024 bytes
        /// of the file.
        /// </summary>
        public const string InvalidPdfFileFooter = "PDF file does not contain a valid PDF file footer lines (startxref, Byte_offset_of_last_cross-reference_section and %%EOF) in the last 1024 bytes.";
        /// <summary>
        /// A subsection starting at object 0 with 10 entries covers objects 0 to 9. A second
        /// subsection starting at 5 overlaps it and triggers this text.
        /// </summary>
        public const string InvalidPdfCrossReferenceSection = "PDF cross-reference section contains subsections whose object numbers are overlapping.";
        public const string InvalidPdfCrossReferenceTableSubsectionCharacter = "Invalid character was detected while reading a PDF cross-reference table subsection.";
        public const string InvalidPdfCrossReferenceTableEntryCharacter = "Invalid character was detected while reading a PDF cross-reference table entry.";
        public const string InvalidPdfFileTrailerDictionaryStart = "PDF file trailer dictionary must start with keyword 'trailer' and dictionary start sequence '<<'.";
        /// <summary>
        /// Once a header has been read from or written to a file, it is fixed.
        /// </summary>
        public const string PdfFileHeaderCannotBeChanged = "PDF file header has been read from a file or has been written to a file and cannot longer be changed.";
        public const string InvalidPdfArrayItem = "PDF array item is not according to the specification.";
        public const string InvalidPdfDictionaryEntry = "PDF dictionary entry is not according to the specification.";
        /// <summary>
        /// A cross-reference section may start in two ways: the 'xref' keyword for a table, or an
        /// object number for a stream.
        /// </summary>
        public const string InvalidPdfFileCrossReferenceSectionStart = "PDF cross-reference section must either start with 'xref' keyword or an object number of a cross-reference stream.";
        /// <summary>
        /// Indirect objects cannot be shared across documents. Any descendant that belongs to
        /// another document is refused.
        /// </summary>
        public const string InvalidPdfIndirectObjectDescendant = "Basic PDF object contains descendant indirect object that is contained in another PDF document.";
        public const string InvalidUnderlyingPdfBasicCollection = "Underlying basic PDF object is already used in some other context, so it cannot be used in the current context.";
        /// <summary>
        /// Points callers from the parameterless save to an overload that names a target.
        /// </summary>
        public const string PdfDocumentNotAssociatedWithAnyFile = "PDF document is not associated with any PDF file and therefore its changes cannot be saved. Use Save overload with parameters instead.";
        public const string StreamNoReadable = "Stream is not readable";
        public const string StreamNotWritable = "Stream is not writable";
        public const string StreamNotSeekable = "Stream is not seekable";
        /// <summary>
        /// Cloning needs two distinct documents. Using the same document as both source and
        /// destination is refused.
        /// </summary>
        public const string InvalidCloneContextSource = "The source document of a clone context cannot be the same as the destination document.";
        public const string CollectionIsFixedSize = "Collection has a fixed size therefore no item can be added to it or be removed from it.";

        /// <summary>
        /// Appears where a string path cannot be turned into a System.IO.Stream. The text offers
        /// the Stream-accepting overload instead.
        /// </summary>
        public const string CannotOpenNonFilePath = ".NET platform on which the current code is executing doesn't support retrieving System.IO.Stream from a non-file path. As a workaround, use overload that accepts System.IO.Stream instead of System.String path.";
        /// <summary>
        /// The two parts of a document ID must differ. A modification ID equal to the creation ID
        /// is refused.
        /// </summary>
        public const string PdfDocumentInvalidModificationId = "Document's modification ID cannot be equal to its creation ID.";
        /// <summary>
        /// A period separates partial names in a full field name, so a partial name cannot contain
        /// one.
        /// </summary>
        public const string InvalidPartialFieldName = "Partial field names cannot contain a period.";
        /// <summary>
        /// Once a signature has a byte range digest, every value in its dictionary must be direct.
        /// </summary>
        public const string SignatureContainsIndirectObjects = "When a byte range digest is present in a signature, all values in the signature dictionary shall be direct objects.";
        /// <summary>
        /// This and the next text share a pattern: the property setter accepts only null, to remove
        /// a value. Non-null values have to go through the named Sign or SetLockedFields methods.
        /// </summary>
        public const string SignatureFieldValueNotNull = "The signature field's value can be set to null only (thus removing the signature from the field). To set a non-null value, use any Sign method instead.";
        public const string SignatureFieldLockedFieldsNotNull = "The signature field's LockedFields property can be set to null only (thus removing the entry from the field). To set a non-null value, use any SetLockedFields method instead.";
        public const string SignatureFieldLockedFieldsEmpty = "The parameter is either null or an empty sequence.";
        /// <summary>
        /// Excluded has to be given a value, either true or false, before the locked-field
        /// collection accepts any edit.
        /// </summary>
        public const string InvalidSignatureLockedFieldCollectionEditState = "The Excluded property of a PdfSignatureLockedFieldCollection must be set (to either false or true) before the PdfSignatureLockedFieldCollection can be modified.";
        /// <summary>
        /// Only None, FillForm and CommentAndFillForm are listed as allowed permission values.
        /// </summary>
        public const string NotSupportedSignatureUserAccessPermission = "Supported PdfUserAccessPermissions are None, FillForm, and CommentAndFillForm.";
        public const string DocumentAuthorSignatureNotNull = "The document's author signature can be set to null only (so consumer applications won't prevent the author's disallowed changes but will instead mark the author's signature as invalid if any of the disallowed changes were done after the author signed the document). To set a non-null value, use the Sign method with a PdfSigner whose AuthorPermission is not null.";
        /// <summary>
        /// At most one author signature is allowed, and it must be on the first signed field.
        /// </summary>
        public const string AuthorSignatureNotFirst = "The document can contain only one author signature and it shall be the value of the first signed field in the document. It enables the author to specify what changes shall be permitted to be made to the document.";
        /// <summary>
        /// Encryption data in use for reading or writing is frozen. New encryption information has
        /// to be set instead of changing it.
        /// </summary>
        public const string EncryptionCannotBeChanged = "Current encryption information is used to read or write an encrypted PDF file and cannot be changed. Set new encryption information instead.";
        /// <summary>
        /// Changing encryption on a signed document would invalidate its signature, so it is
        /// refused.
        /// </summary>
        public const string EncryptionCannotBeChangedInSignedDocument = "PDF document contains a digital signature, therefore its encryption cannot be changed because that would invalidate the signature.";
        /// <summary>
        /// For an incremental update of an encrypted file, the document ID must stay as it is.
        /// </summary>
        public const string EncryptionIncrementalCreationIdCannotBeChanged = "PDF document ID cannot be changed when saving it to the same (incremental update) encrypted PDF file.";
        /// <summary>
        /// Lists the four password-based levels accepted: RC4 at 40 and 128 bits, and AES at 128
        /// and 256 bits.
        /// </summary>
        public const string EncryptionLevelNotSupported = "The specified encryption level is not supported. Supported encryption levels for password-based encryption are: 40-bit RC4, 128-bit RC4, 128-bit AES and 256-bit AES.";
        public const string EncryptionNotConformant = "Encryption information specified in the PDF file is not according to PDF standard.";
        /// <summary>
        /// Accepts one of two types as a digital ID source: X509Certificate2 or CspParameters. A
        /// certificate source accepts only the first.
        /// </summary>
        public const string DigitalIdSourceInvalidType = "The digital ID source must be an instance of a System.Security.Cryptography.X509Certificates.X509Certificate2 or System.Security.Cryptography.CspParameters type.";
        public const string CertificateSourceInvalidType = "The certificate source must be an instance of a System.Security.Cryptography.X509Certificates.X509Certificate2 type.";
        /// <summary>
        /// Stream data cannot be parsed when its length is an indirect object.
        /// </summary>
        public const string IndirectStreamLengthWhileParsingStream = "Stream length is indirect object and therefore stream cannot be parsed.";
        public const string StreamNotFdfOrXfdf = "Stream is not in FDF or XFDF format.";
        /// <summary>
        /// The two ExportData texts and the one after them cover file-format detection. A missing
        /// extension gives one text, an unknown extension another, and a format other than FDF or
        /// XFDF the third.
        /// </summary>
        public const string FormExportDataNoFileExtension = "File extension must be specified in PdfInteractiveForm.ExportData method overload that doesn't accept PdfFormDataFormat parameter. If you don't want to specify file extension use PdfInteractiveForm.ExportData method overload that accepts PdfFormDataFormat parameter.";
        public const string FormExportDataInvalidFileExtension = "File extension is either not supported or not recognized. To specify file format explicitly, use PdfInteractiveForm.ExportData method overload that accepts PdfFormDataFormat parameter.";
        public const string FormExportDataFormatNotSupported = "PDF interactive form can be exported to either FDF or XFDF file format.";
        /// <summary>
        /// Comb layout requires three flags to be false: MultiLine, Password and
        /// UsedForFileSelection.
        /// </summary>
        public const string InvalidCombOfCharacters = "May be set only if the MultiLine, Password, and UsedForFileSelection properties are set to false.";
        public const string InvalidFieldType = "Invalid field item object type.";
        public const string InvalidImageSaveNoFileExtension = "File extension must be specified in PdfImageContent.Save method overload that doesn't accept ImageSaveOptions parameter. If you don't want to specify file extension use PdfImageContent.Save method overload that accepts ImageSaveOptions parameter.";
        public const string InvalidImageSaveFileExtension = "File extension is either not supported or not recognized. To specify file format explicitly, use PdfImageContent.Save method overload that accepts ImageSaveOptions parameter.";
        public const string InvalidSaveFileExtension = "File extension is either not supported or not recognized. To specify file format explicitly, use PdfDocument.Save method overload that accepts SaveOptions parameter.";
        public const string DigitalIdNoPrivateKey = "Digital ID doesn't have a private key.";
        /// <summary>
        /// Only three alignments are listed: Left, Center and Right.
        /// </summary>
        public const string InvalidFieldAppearanceTextAlignment = "Left, Center and Right alignments are supported for annotation's appearance text.";
        public const string ContentNotEditable = "The content is not editable. To edit PdfForm's content, use PdfForm.Content property.";
        /// <summary>
        /// Content can be edited only between BeginEdit and either EndEdit or CancelEdit.
        /// </summary>
        public const string ContentExplicitlyEditable = "The content is editable only between calls to PdfContent.BeginEdit and PdfContent.EndEdit or PdfContent.CancelEdit methods.";
        public const string FileSpecificationEmbeddedFileIsNull = "PdfFileSpecification.EmbeddedFile property is null.";
        /// <summary>
        /// This and the next two texts list the properties an associated file needs: a relationship
        /// type on the file specification, and a modification date and media type on its embedded
        /// file.
        /// </summary>
        public const string AssociatedFileAssociatedRelationshipTypeIsNotSet = "PdfFileSpecification.AssociatedRelationshipType property of the associated file is not set.";
        public const string AssociatedEmbeddedFileModificationDateIsNotSet = "PdfFileSpecification.EmbeddedFile.ModificationDate property of the associated file is not set.";
        public const string AssociatedEmbeddedFileMediaTypeIsNotSet = "PdfFileSpecification.EmbeddedFile.MediaType property is not set.";
        /// <summary>
        /// Unlike the constants above, this and the following portfolio and folder texts hold a {0}
        /// placeholder. The caller fills it with the name it passes to its own formatting call.
        /// </summary>
        public const string FileNotInPortfolio = "The PdfFileSpecification '{0}' is not in the PDF portfolio.";
        public const string FolderNotInPortfolio = "The PdfPortfolioFolder '{0}' is not in the PDF portfolio.";
        public const string FileAlreadyInPortfolio = "The PdfFileSpecification '{0}' is already in the PDF portfolio.";
        public const string FolderAlreadyInPortfolio = "The PdfPortfolioFolder '{0}' is already in the PDF portfolio.";
        /// <summary>
        /// One text covers both a folder that does not exist and a failed check, so the message
        /// does not say which of the two happened.
        /// </summary>
        public const string FileSystemFolderDoesntExist = "The folder with path '{0}' either doesn't exist or an error occured while trying to determine if the specified folder exists. This can occur in situations that raise exceptions such as passing a folder path with invalid characters or too many characters, a failing or missing disk, or if the caller does not have permission to read the folder.";
        /// <summary>
        /// The key 'Type' is reserved, so it cannot be used as a key name here.
        /// </summary>
        public const string TypeKeyReserved = "Key named 'Type' is reserved and cannot be used.";
        public const string FieldWithKeyNotInPortfolio = "The '{0}' PdfPortfolioField key is not in the PDF portfolio.";
        public const string DigitalIdCertificateNotSet = "The PdfDigitalId.Certificate property is not set.";
        public const string DigitalIdCertificateAlreadySet = "The PdfDigitalId.Certificate property is already set.";
        /// <summary>
        /// The form's bounding box must start at (0, 0) and match the field's size. For a 120 by 40
        /// field, only the box from (0, 0) to (120, 40) passes.
        /// </summary>
        public const string InvalidSignatureFormBoundingBox = "Form's bounding box must have a default origin (left and bottom must be zero) and size equal to the size of the signature field bounds.";
        /// <summary>
        /// For bounds 100 wide, left 40 plus right 60 makes 100. That is not below the width, so it
        /// breaks the rule, while 40 plus 59 passes. Any negative padding breaks it too.
        /// </summary>
        public const string InvalidBoundsPadding = "All padding values must be greater than or equal to 0, the sum of the left and right values must be less than the width of the annotation bounds, and the sum of the bottom and top values must be less than the height of the annotation bounds.";

        /// <summary>
        /// The sign of page picks the document. A positive page is appended as a page anchor to the
        /// first specification address. A negative page is negated and used on the older reference,
        /// so -42 gives page 42. Only page 0 reads version2, choosing between two addresses with no
        /// anchor. GetHelpLink(5, true) still goes to page 5 of the first document.
        /// </summary>
        public static string GetHelpLink(int page, bool version2 = false)
        {
            if (page > 0)
                return @"https://opensource.adobe.com/dc-acrobat-sdk-docs/standards/pdfstandards/pdf/PDF32000_2008.pdf#page=" + page;
            if (page < 0)
                return @"https://opensource.adobe.com/dc-acrobat-sdk-docs/pdfstandards/pdfreference1.7old.pdf#page=" + -page;
            if (!version2)
                return @"https://opensource.adobe.com/dc-acrobat-sdk-docs/standards/pdfstandards/pdf/PDF32000_2008.pdf";
            return @"https://www.iso.org/standard/63534.html";
        }

        /// <summary>
        /// The value is placed straight in front of "name". A string argument binds to the
        /// IEnumerable overload below, because string implements IEnumerable and is the more
        /// specific match.
        /// </summary>
        public static string PdfDictionaryEntryValueIsNotCorrectName(object entry)
        {
            return Format("Dictionary entry value is not {0} name.", entry);
        }

        /// <summary>
        /// Joins the entries with ", " before formatting, so several allowed names appear in one
        /// sentence.
        /// </summary>
        public static string PdfDictionaryEntryValueIsNotCorrectName(IEnumerable entries)
        {
            return Format("Dictionary entry value is not {0} name.", Join(entries, ", ", false));
        }

        /// <summary>
        /// Adds a '/' in front of the value, so "Page" gives "Array item is not /Page.". The
        /// dictionary texts above do not add it.
        /// </summary>
        public static string PdfArrayItemIsNotCorrectName(object item)
        {
            return Format("Array item is not /{0}.", item);
        }

        /// <summary>
        /// index fills two places, once for the stale filter and once for where to get a new one.
        /// value names the filter kind expected.
        /// </summary>
        public static string PdfFilterIsInvalid(object index, object value)
        {
            return Format("PDF filter at index {0} in PDF filter collection is no longer {1} filter. Please retrieve a new instance of PDF filter from PDF filter collection at index {0}.", index, value);
        }

        public static string PdfDictionaryEntryValueIsNotOfType(object value)
        {
            return Format("Dictionary entry value is not of type {0}.", value);
        }

        public static string PdfDictionaryEntryIndirectObjectValueMustBeAppropriateType(object value)
        {
            return Format("Dictionary entry indirect object value must be of type {0}.", value);
        }

        public static string PdfDictionaryEntryValueMustBeAppropriateType(object value)
        {
            return Format("Dictionary entry value must be of type {0}.", value);
        }

        public static string PdfArrayItemIsNotOfType(object value)
        {
            return Format("Array item is not of type {0}.", value);
        }

        public static string PdfArrayItemIndirectObjectValueMustBeAppropriateType(object value)
        {
            return Format("Array item indirect object value must be of type {0}.", value);
        }

        public static string PdfArrayItemMustBeAppropriateType(object value)
        {
            return Format("Array item must be of type {0}.", value);
        }

        public static string PdfEnumNotSupported(object value, object enumType)
        {
            return Format("Value {0} of enumeration {1} is not supported in the requested operation.", value, enumType);
        }

        /// <summary>
        /// value starts the sentence ahead of "data", and filter is quoted after "using filter".
        /// </summary>
        public static string PdfFilterOpenNotSupported(object value, object filter)
        {
            return Format("{0} data using filter '{1}' is currently not supported.", value, filter);
        }

		/// <summary>
		/// The entry name fills both the description of the change and the advice about it.
		/// </summary>
		public static string InvalidPdfStreamEncodedDataState(object entry)
		{
			return Format("Entry '{0}' in PdfStream's dictionary has changed since the last time when data was encoded to PdfStream. As a result, data cannot be decoded from PdfStream anymore. Make sure entry '{0}' is no longer changed after data has been encoded to PdfStream.", entry);
		}

        /// <summary>
        /// For keyword "obj" read as "obx", the call gets character 'x' and index 2, and the text
        /// quotes the whole keyword.
        /// </summary>
        public static string InvalidPdfKeywordCharacter(object character, object index, object keyword)
        {
            return Format("Invalid character '{0}' was read at index {1} in keyword \"{2}\".", character, index, keyword);
        }

        /// <summary>
        /// Covers a keyword that matched in full but was followed by another regular character,
        /// such as "true" followed by "s".
        /// </summary>
        public static string InvalidPdfKeywordEnd(object character, object keyword)
        {
            return Format("Extra regular character '{0}' was read after the keyword \"{1}\".", character, keyword);
        }

        public static string InvalidPdfFileStream(object value)
        {
            return Format("PDF file stream {0} is not readable or writable.", value);
        }

        public static string InvalidPdfArrayLength(object length)
        {
            return Format("PDF array must contain {0} items.", length);
        }

        /// <summary>
        /// collection fills two places, so ("PdfPage", "PdfPageCollection") names the same kind
        /// twice: once where the item sits and once where to remove it from.
        /// </summary>
        public static string PdfObjectAlreadyContained(object item, object collection)
        {
            return Format("{0} is already contained in some {1}. Remove it from that {1} first.", item, collection);
        }

        public static string PdfObjectNotContained(object item, object collection)
        {
            return Format("{0} is not contained in the {1}.", item, collection);
        }

        public static string CollectionIsEmpty(object collection)
        {
            return Format("The {0} is empty.", collection);
        }

        public static string InvalidPdfDestinationValue(object value, object viewType)
        {
            return Format("The {0} value cannot be set for the {1} view type.", value, viewType);
        }

        public static string InvalidPdfDestinationParameters(object viewType)
        {
            return Format("The number of passed parameters is not according to the documentation for a {0} view type.", viewType);
        }

        public static string NoAssociatedPdfDocument(object value)
        {
            return Format("The current operation requires that {0} is associated with some PdfDocument.", value);
        }

        /// <summary>
        /// className and member are joined with a dot to name the call to make before the file is
        /// closed.
        /// </summary>
        public static string CannotReadObjectFileClosed(object className, object member)
        {
            return Format("Object cannot be read because the PDF file is closed. Make sure to call {0}.{1} before the PDF file is closed.", className, member);
        }

        public static string PdfDocumentAlreadyHasId(object property)
        {
            return Format("PDF document already has an ID. To modify the ID, use {0} property of the document's ID", property);
        }

        /// <summary>
        /// item fills the first and last places, so the text describes both belonging to a parent
        /// and being a root of the same kind.
        /// </summary>
        public static string ElementIsAttached(object item, object parent)
        {
            return Format("The {0} already belongs to a {1} or is a root {0}.", item, parent);
        }

        public static string ExternalElementDocument(object item, object parent, object currentParent)
        {
            return Format("The {0} belongs to a different {1} than the current {2}.", item, parent, currentParent);
        }

        public static string ExternalElement(object item, object parent)
        {
            return Format("The {0} is not contained in the current {1}.", item, parent);
        }

        public static string SignatureFieldNotContainedInForm(object field)
        {
            return Format("PDF file cannot be signed/timestamped because signature field '{0}' is not contained in the document's interactive form.", field);
        }

        public static string SigningAlreadyInProgress(object field)
        {
            return Format("Signing or timestamping of the PDF file has already been initiated on signature field '{0}' in this PDF document. Finish that signing/timestamping by calling any of the PdfDocument.Save Overload before initiating a new signing/timestamping on this signature field.", field);
        }

        /// <summary>
        /// returnedBy fills both the Sign and the Timestamp method names, and property names the
        /// size to set in bytes.
        /// </summary>
        public static string SignatureContentsNotInitialized(object property, object instance, object returnedBy)
        {
            return Format("Signature's Contents entry is not initialized. Set {0} property of a {1} instance returned by {2}.Sign or {2}.Timestamp method to an estimated size of the signature/timestamp (in bytes).", property, instance, returnedBy);
        }

        /// <summary>
        /// With an estimate of 4096 and an actual signature of 5000 bytes, the text shows both
        /// numbers, so the caller can see the shortfall of 904 bytes.
        /// </summary>
        public static string EstimatedSignatureContentsTooSmall(object estimatedSize, object actualSize)
        {
            return Format("The ContentsLength property of a PdfSignature instance returned by PdfSignatureField.Sign or PdfSignatureField.Timestamp method was estimated to a too small value. Estimated value was {0} bytes, but the actual signature contains {1} bytes.", estimatedSize, actualSize);
        }

        public static string ValueMustBeMultipleOf(object multipleOf)
        {
            return Format("The value must be a multiple of {0}.", multipleOf);
        }


        public static string EncryptionDocumentOpenPasswordInvalid(object passwordSource)
        {
            return Format("PDF file is encrypted and Document Open password (supplied via {0}) is invalid.", passwordSource);
        }

        /// <summary>
        /// characters leads the sentence and should describe the characters that PDFDocEncoding
        /// cannot hold.
        /// </summary>
        public static string EncryptionRevision4OrLessPasswordInvalid(object characters)
        {
            return Format("{0} characters must be supported by PDFDocEncoding.", characters);
        }

        public static string EncryptionFilterNotSupported(object handler)
        {
            return Format("PDF file is encrypted using a security handler '{0}' which is currently not supported.", handler);
        }

        /// <summary>
        /// {0} and {1} each appear twice: the existing field type in the statement and the advice,
        /// and the name in the clash and the suggested rename.
        /// </summary>
        public static string InvalidFieldTypeOfNewFieldWithExistingName(object existingFieldType, object fieldName, object newFieldType)
        {
            return Format("Interactive form already contains {0} field '{1}'. A newly added form field must also be {0} field since it has the same name or change the name of a newly added {2} field to a value other than '{1}'.", existingFieldType, fieldName, newFieldType);
        }

        /// <summary>
        /// The string is quoted and the encoding named after "with".
        /// </summary>
        public static string StringNotEncodable(object str, object encoding)
        {
            return Format("String '{0}' cannot be encoded with {1}.", str, encoding);
        }
    }
}
