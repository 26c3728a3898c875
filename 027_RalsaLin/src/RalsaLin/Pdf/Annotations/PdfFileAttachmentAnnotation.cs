/*
 * Wraps a PDF annotation dictionary as a file-attachment markup annotation. The attached file is
 * stored in the required FS entry, either as a file-specification dictionary (read through File)
 * or as a plain string (read through FilePath). The icon is stored in the optional Name entry. A
 * lazily created PdfFileAttachmentAppearance reads that icon to choose its drawing. Cloning
 * creates a fresh annotation with Create and then copies members from the source.
 */
using System;
using System.Diagnostics;
using System.Diagnostics.CodeAnalysis;
using RalsaLin.Pdf.Objects;

namespace RalsaLin.Pdf.Annotations;

internal sealed class PdfFileAttachmentAnnotation : PdfMarkupAnnotation
{
    /// <summary>
    /// FS accepts either a string or a dictionary. The File and FilePath properties each handle one
    /// of these two forms.
    /// </summary>
    [DebuggerBrowsable(DebuggerBrowsableState.Never)]
    private static readonly PdfDictionaryEntryInfo FSEntryInfo =
        new("FS", PdfValueTypes.String | PdfValueTypes.Dictionary, 414, PdfVersion.PDF_1_0, PdfValueOptions.Required);

    [DebuggerBrowsable(DebuggerBrowsableState.Never)]
    private static readonly PdfDictionaryEntryInfo NameEntryInfo =
        new("Name", PdfValueTypes.Name, 414, PdfVersion.PDF_1_0, PdfValueOptions.Optional);

    [DebuggerBrowsable(DebuggerBrowsableState.Never)]
    private PdfFileAttachmentAppearance? appearance;

    /// <summary>
    /// Initialize must run on the new, empty dictionary before the annotation is used, because it
    /// writes the annotation type and the bounds.
    /// </summary>
    internal static PdfFileAttachmentAnnotation Create(PdfRectangle bounds)
    {
        PdfFileAttachmentAnnotation annotation = new(PdfDictionary.Create());
        annotation.Initialize(bounds);
        return annotation;
    }

    /// <summary>
    /// Registers a factory so that an existing dictionary can be wrapped as this class through the
    /// attached-object mechanism.
    /// </summary>
    static PdfFileAttachmentAnnotation()
    {
        PdfBasicCollection.RegisterAttachedObjectFactory(PdfObjectFactory.FromDictionary(
            delegate (PdfDictionary dictionary)
            {
                return new PdfFileAttachmentAnnotation(dictionary);
            }));
    }

    private PdfFileAttachmentAnnotation(PdfDictionary dictionary) : base(dictionary)
    {
    }

    private protected override void Initialize(PdfRectangle bounds)
    {
        SetAnnotationType(PdfAnnotationType.FileAttachment);
        InitializeBounds(bounds);
    }

    public override PdfAnnotationType AnnotationType
    {
        get { return PdfAnnotationType.FileAttachment; }
    }

    public PdfFileAttachmentAppearance Appearance
    {
        // The appearance is created once, on first access, and the same instance is returned
        // afterwards.
        get { return appearance ??= new(this); }
    }

    private protected override PdfAppearance AppearanceCore
    {
        get { return Appearance; }
    }

    /// <summary>
    /// Description has no entry of its own. It reads and writes the inherited Contents value.
    /// </summary>
    public string? Description
    {
        get { return Contents; }
        set { Contents = value; }
    }

    public PdfFileSpecification? File
    {
        get
        {
            // When FS holds a string instead of a dictionary, File returns null. In that case only
            // FilePath exposes the value.
            if (dictionary[FSEntryInfo] is not PdfDictionary fileSpecificationDictionary)
                return null;

            return fileSpecificationDictionary.GetOrCreateAttachedObject<PdfFileSpecification>();
        }
        [param: DisallowNull]
        internal set
        {
            dictionary[FSEntryInfo] = value!.Dictionary.AsSettable(false);
        }
    }

    public PdfFileSpecification SetFile(string? fileSpecificationName)
    {
        var fileSpecification = PdfFileSpecification.Create(fileSpecificationName);
        File = fileSpecification;
        return fileSpecification;
    }

    public string? FilePath
    {
        get { return PdfFileSpecification.GetFileSpecificationString(dictionary[FSEntryInfo]); }
        // A null or empty path throws. A valid path is written as a PdfString and replaces any
        // file-specification dictionary already in FS.
        set { dictionary[FSEntryInfo] = string.IsNullOrEmpty(value) ? throw new ArgumentNullException(nameof(value), "Argument cannot be null or empty.") : PdfString.Create(value); }
    }

    [DebuggerBrowsable(DebuggerBrowsableState.Never)]
    internal PdfFileAttachmentIcon Name
    {
        // A missing Name entry, or any case where GetEnum yields null, reads as the Attachment
        // icon.
        get { return PdfEnum.GetEnum<PdfFileAttachmentIcon>(dictionary.GetValue<PdfName>(NameEntryInfo)) ?? PdfFileAttachmentIcon.Attachment; }
        // Attachment is stored by removing the entry, so the default icon leaves no Name key in
        // the dictionary.
        set { dictionary[NameEntryInfo] = (PdfName?)(value != PdfFileAttachmentIcon.Attachment ? PdfEnum.GetName<PdfFileAttachmentIcon>(value) : null); }
    }

    internal override PdfAnnotation CreateClone(PdfRectangle bounds)
    {
        return Create(bounds);
    }

    internal override void CloneMembers(PdfAnnotation source)
    {
        base.CloneMembers(source);
        CloneMembers((PdfFileAttachmentAnnotation)source);
    }

    /// <summary>
    /// The dictionary form of FS is preferred. It is obtained through GetOrClone against this
    /// annotation's Document, which is taken as non-null here. Only when the source has no
    /// dictionary is a non-empty string path copied instead.
    /// </summary>
    private void CloneMembers(PdfFileAttachmentAnnotation source)
    {
        Description = source.Description;
        var file = source.File;
        if (file is not null)
            File = file.GetOrClone<PdfFileSpecification>(Document!);
        else if (!string.IsNullOrEmpty(source.FilePath))
            FilePath = source.FilePath;
        // The raw Name entry is copied directly, so a missing entry stays missing and still reads
        // as Attachment.
        dictionary[NameEntryInfo] = source.dictionary[NameEntryInfo];
    }
}
