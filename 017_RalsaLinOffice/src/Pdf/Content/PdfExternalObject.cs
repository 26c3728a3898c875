/*
 * Wraps an XObject stream dictionary and picks the concrete wrapper from its Subtype: image, form
 * or PostScript. The constructor stores the wrapper in the dictionary's AttachedObject, and
 * FromDictionary returns that stored wrapper, so repeated lookups of one dictionary yield one
 * instance. Subclasses supply the resource name prefix, size, transform adjustment and drawing,
 * which are exposed through IPdfContentObject. Cloning into another document works on the parent
 * stream, made indirect first, and rewraps the dictionary of the copy.
 */
namespace RalsaLin.Office.Pdf.Content
{
    using System;
    using System.Diagnostics;

    using Objects;

    internal abstract class PdfExternalObject : PdfContentResource, IPdfContentObject
    {
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal readonly PdfDictionary dictionary;

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private PdfAssociatedFileCollection associatedFiles;

        internal static PdfExternalObject FromDictionary(PdfDictionary dictionary)
        {
            // An existing attached object is returned directly and cast to this type.
            if (dictionary.AttachedObject != null)
                return (PdfExternalObject)dictionary.AttachedObject;

            // The subtype is matched against expectedSubtypes. An absent or unrecognised subtype
            // falls through to a null result.
            PdfObjectType? subtype = dictionary.GetSubtypeValue(true, false, true, expectedSubtypes);
            if (subtype != null)
                switch (subtype.GetValueOrDefault())
                {
                case PdfObjectType.Image:
                    return dictionary.GetOrCreateAttachedObject<PdfImage>();
                case PdfObjectType.Form:
                    // A Form whose Subtype2 names PS is rewritten as PostScript: Subtype becomes
                    // PS and Subtype2 is removed. The rewrite happens inside the
                    // SetTemporaryTransparent scope and before the wrapper is created, so
                    // PdfPostScript sees the updated subtype.
                    if (dictionary.VerifyName(Subtype2EntryInfo, PdfEnum.GetName(PdfObjectType.PS), false) == true)
                    {
                        using (dictionary.SetTemporaryTransparent())
                        {
                            dictionary.SetSubtypeValue(PdfObjectType.PS, false, false, PdfObjectType.PS);
                            dictionary[Subtype2EntryInfo] = null;
                        }

                        return dictionary.GetOrCreateAttachedObject<PdfPostScript>();
                    }

                    return dictionary.GetOrCreateAttachedObject<PdfForm>();
                case PdfObjectType.PS:
                    return dictionary.GetOrCreateAttachedObject<PdfPostScript>();
                }

            return null;
        }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal abstract string ResourceNamePrefix { get; }

        internal abstract override PdfObjectType Subtype { get; set; }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private protected abstract PdfSize ContentObjectSize { get; }

        private protected PdfExternalObject(PdfDictionary dictionary)
        {
            this.dictionary = dictionary;
            // Attaching here is what lets FromDictionary return this same instance later.
            this.dictionary.AttachedObject = this;
        }

        internal sealed override PdfBasicCollection Source { get { return this.dictionary; } }

        internal sealed override PdfDictionary Dictionary { get { return this.dictionary; } }

        internal sealed override PdfResourceKey ResourceKey
        {
            get { return base.ResourceKey; }
            set
            {
                base.ResourceKey = value;
                // Once the key has a container, the obsolete Name entry is cleared by writing null
                // to it.
                if (base.ResourceKey.Container != null)
                    this.Name = null;
            }
        }

        internal sealed override PdfObjectType Type
        {
            // Type is read and written with XObject as its default value.
            get { return this.GetTypeValue(false, PdfObjectType.XObject); }
            set { this.SetTypeValue(value, false, PdfObjectType.XObject); }
        }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        [Obsolete("This entry is obsolescent and shall no longer be used.")]
        private PdfName Name
        {
            set { this.dictionary[NameEntryInfo] = value; }
        }

        public PdfAssociatedFileCollection AssociatedFiles
        {
            // Created on first access and then cached for the wrapper's lifetime.
            get { return this.associatedFiles ?? (this.associatedFiles = new PdfAssociatedFileCollection(this)); }
        }

        private protected sealed override PdfContentResource CloneIfNeededCore(PdfDocument document)
        {
            return this.CloneIfNeeded(document);
        }

        internal PdfExternalObject CloneIfNeeded(PdfDocument document)
        {
            // The parent stream, not the dictionary, is passed in and made indirect first. When a
            // copy is produced, its dictionary is wrapped through FromDictionary. When the stream
            // is kept or adopted, this instance is returned.
            if (VerifyOrSetOrClone(this.dictionary.ParentStream, document, true, out PdfBasicContainer destination))
                return FromDictionary(((PdfStream)destination).Dictionary);

            return this;
        }

        private protected abstract void ContentObjectAdjustTransform(ref PdfMatrix transform);

        private protected abstract void ContentObjectDraw(PdfContentGroup content, ref PdfMatrix transform);

        /// <summary>
        /// The three subtypes FromDictionary recognises when reading Subtype.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal static readonly PdfObjectType[] expectedSubtypes = new[]
        {
            PdfObjectType.Image,
            PdfObjectType.Form,
            PdfObjectType.PS
        };

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private static readonly PdfDictionaryEntryInfo Subtype2EntryInfo = new PdfDictionaryEntryInfo(
            "Subtype2", PdfValueTypes.Name, 210, PdfVersion.PDF_1_0, PdfValueOptions.Optional);

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private static readonly PdfDictionaryEntryInfo NameEntryInfo = new PdfDictionaryEntryInfo(
            "Name", PdfValueTypes.Name, 216, PdfVersion.PDF_1_0, PdfValueOptions.Optional);

        /// <summary>
        /// The explicit IPdfContentObject members forward to the protected abstract members that
        /// subclasses implement.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        PdfSize IPdfContentObject.Size
        {
            get { return this.ContentObjectSize; }
        }

        void IPdfContentObject.AdjustTransform(ref PdfMatrix transform)
        {
            this.ContentObjectAdjustTransform(ref transform);
        }

        void IPdfContentObject.Draw(PdfContentGroup content, ref PdfMatrix transform)
        {
            this.ContentObjectDraw(content, ref transform);
        }
    }
}
