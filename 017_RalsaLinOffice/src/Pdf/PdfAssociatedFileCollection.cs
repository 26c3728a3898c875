/*
 * Keeps the list of associated files of a PDF object, stored as its optional AF array whose items
 * are file specification dictionaries. Items are read by wrapping each dictionary in a
 * PdfFileSpecification and written back as that dictionary. The three add helpers build a
 * specification, fill in the relationship type and, for embedded files, a modification date and
 * media type, then append it. VerifyItem rejects a specification that lacks any of these.
 */
using System;
using System.Diagnostics;
using RalsaLin.Office.Pdf.Objects;

namespace RalsaLin.Office.Pdf;

internal sealed class PdfAssociatedFileCollection : PdfOptionalCollection<PdfFileSpecification>
{
    /// <summary>
    /// Describes the AF key: an optional array entry introduced in PDF 2.0.
    /// </summary>
    [DebuggerBrowsable(DebuggerBrowsableState.Never)]
    internal static readonly PdfDictionaryEntryInfo AFEntryInfo = new PdfDictionaryEntryInfo(
        "AF", PdfValueTypes.Array, 0, PdfVersion.PDF_2_0, PdfValueOptions.Optional);

    /// <summary>
    /// Each array element is described as a required dictionary value.
    /// </summary>
    [DebuggerBrowsable(DebuggerBrowsableState.Never)]
    private static readonly PdfArrayItemInfo ItemInfo =
        new PdfArrayItemInfo(PdfValueTypes.Dictionary, 0, PdfValueOptions.Required);

    /// <summary>
    /// Obtains the backing array through the AF entry of the given object.
    /// </summary>
    internal PdfAssociatedFileCollection(PdfObject source) :
        base(PdfArrayProvider.Create(source, AFEntryInfo), ItemInfo)
    {
    }

    internal PdfAssociatedFileCollection(IPdfArrayProvider arrayProvider) :
        base(arrayProvider, ItemInfo)
    {
    }

    /// <summary>
    /// Adds a file specification that only names the file and has no embedded file, so VerifyItem's
    /// embedded-file checks do not apply to it.
    /// </summary>
    internal PdfFileSpecification AddLinked(
        PdfAssociatedFileRelationshipType associatedRelationshipType,
        string fileSpecificationName)
    {
        var file = PdfFileSpecification.Create(fileSpecificationName);
        // Set before adding, since VerifyItem rejects a specification whose relationship type is
        // unset.
        file.SetAssociatedRelationshipType(associatedRelationshipType);

        this.Add(file);
        return file;
    }

    public PdfFileSpecification AddEmpty(
        PdfAssociatedFileRelationshipType associatedRelationshipType,
        string fileSpecificationName, string? mediaType = null,
        PdfEmbeddedFileSpecificationTree? embeddedFiles = null)
    {
        var file = PdfFileSpecification.Create(fileSpecificationName);
        // Attaches an embedded file with no content supplied here; the date and media type below
        // are filled in so that VerifyItem accepts it.
        var embeddedFile = file.SetEmbeddedFile();
        embeddedFile.ModificationDate = DateTimeOffset.Now;
        embeddedFile.MediaType = mediaType ?? "application/octet-stream";

        // When a name tree is given, the specification name is replaced by a key that is unique in
        // that tree, and the specification is registered under that key.
        if (embeddedFiles != null)
        {
            file.Name = embeddedFiles.CreateUniqueKey(fileSpecificationName, false, 0, out PdfString key);
            embeddedFiles.Add(key, file);
        }

        file.SetAssociatedRelationshipType(associatedRelationshipType);

        this.Add(file);
        return file;
    }

    public PdfFileSpecification Add(
        PdfAssociatedFileRelationshipType associatedRelationshipType,
        string filePath, string? mediaType = null,
        PdfEmbeddedFileSpecificationTree? embeddedFiles = null)
    {
        var file = PdfFileSpecification.CreateEmbedded(filePath, embeddedFiles, true, 0,
                                                        out PdfString key);

        PdfEmbeddedFile embeddedFile = file.EmbeddedFile!;
        // Values already set by CreateEmbedded are kept; only missing ones are filled in, and the
        // media type falls back to application/octet-stream.
        if (!embeddedFile.ModificationDate.HasValue)
        {
            embeddedFile.ModificationDate = DateTimeOffset.Now;
        }

        if (embeddedFile.MediaType == null)
        {
            embeddedFile.MediaType = mediaType ?? "application/octet-stream";
        }

        // The key comes from CreateEmbedded; the specification is registered in the tree only when
        // a tree was passed.
        if (embeddedFiles != null)
        {
            embeddedFiles.Add(key, file);
        }

        file.SetAssociatedRelationshipType(associatedRelationshipType);

        this.Add(file);
        return file;
    }

    private protected override PdfFileSpecification ConvertItem(PdfBasicObject value)
    {
        // An element that is not a dictionary throws InvalidCastException from this cast.
        return ((PdfDictionary)value).GetOrCreateAttachedObject<PdfFileSpecification>();
    }

    private protected override PdfBasicObject ConvertBackItem(PdfFileSpecification item)
    {
        // ConvertBack in the base class stores this dictionary's indirect form when it has one.
        return item.Dictionary!;
    }

    private protected override void VerifyItem(int index, PdfFileSpecification item, bool replace)
    {
        if (item is null)
        {
            throw new ArgumentNullException(nameof(item));
        }

        if (!item.HasAssociatedRelationship)
        {
            throw new ArgumentException(
                $"{nameof(PdfFileSpecification)}.{nameof(PdfFileSpecification.AssociatedRelationshipType)} property of the associated file is not set.",
                nameof(item));
        }

        // Check for required parameters when embedded file is used
        PdfEmbeddedFile? embeddedFile = item.EmbeddedFile;
        // Only embedded files need a modification date and a non-empty media type; a linked-only
        // specification passes with just its relationship type.
        if (embeddedFile != null)
        {
            if (!embeddedFile.ModificationDate.HasValue)
            {
                throw new ArgumentException(
                    $"{nameof(PdfFileSpecification)}.{nameof(PdfFileSpecification.EmbeddedFile)}.{nameof(PdfEmbeddedFile.ModificationDate)} property of the associated file is not set.",
                    nameof(item));
            }

            if (string.IsNullOrEmpty(embeddedFile.MediaType))
            {
                throw new ArgumentException(
                    $"{nameof(PdfFileSpecification)}.{nameof(PdfFileSpecification.EmbeddedFile)}.{nameof(PdfEmbeddedFile.MediaType)} property is not set.",
                    nameof(item));
            }
        }
    }
}
