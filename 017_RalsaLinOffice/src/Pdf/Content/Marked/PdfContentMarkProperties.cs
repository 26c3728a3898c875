/*
 * Wraps the PDF dictionary or array that holds the properties of a marked-content sequence, and
 * reads and writes its typed entries: content ID, language, alternate, replacement and expansion
 * text, and the tag-suspect flag. Every accessor goes through DictionaryOrDefault, so an array
 * source behaves like the shared empty read-only instance. FromDictionaryOrArray keeps one wrapper
 * per collection through AttachedObject, and hands optional-content dictionaries (OCG, OCMD) to
 * their optional-content objects. CloneIfNeeded decides whether the properties can be used as they
 * are (already read-only, or direct and inlinable) or must be passed through VerifyOrSetOrClone
 * for the target document and wrapped again.
 */
using System;
using System.Collections.Generic;
using System.Diagnostics;
using RalsaLin.Office.Pdf.Objects;

namespace RalsaLin.Office.Pdf.Content.Marked
{
    internal sealed class PdfContentMarkProperties : PdfContentResource
    {
        /// <summary>
        /// Returns the raw collection, which may be an array rather than a dictionary.
        /// </summary>
        internal override PdfBasicCollection Source
        {
            get
            {
                return source;
            }
        }
        internal override PdfDictionary Dictionary
        {
            get
            {
                return DictionaryOrDefault;
            }
        }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal readonly PdfBasicCollection source;

        /// <summary>
        /// An array source has no entries to read, so the dictionary of EmptyReadOnly stands in for
        /// it; the getters then find no entries for array sources.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private PdfDictionary DictionaryOrDefault
        {
            get
            {
                return (PdfDictionary)(source.ObjectType
                    == PdfBasicObjectType.Dictionary ? source : EmptyReadOnly.source);
            }
        }

        /// <summary>
        /// Built by Create(true): an empty dictionary frozen after Initialize, shared as the
        /// fallback for DictionaryOrDefault.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal static readonly PdfContentMarkProperties EmptyReadOnly = Create(true);

        /// <summary>
        /// Type values that FromDictionaryOrArray routes to optional-content objects instead of
        /// wrapping directly.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private static readonly PdfObjectType[] optionalContentTypes = { PdfObjectType.OCG, PdfObjectType.OCMD };

        /// <summary>
        /// Each entry descriptor pairs a key with its expected value type and marks the entry
        /// optional; the accessors below index the dictionary with these.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private static readonly PdfDictionaryEntryInfo MCIDEntryInfo = new PdfDictionaryEntryInfo(
            "MCID",
            PdfValueTypes.Number,
            568,
            PdfVersion.PDF_1_0,
            PdfValueOptions.Optional);

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private static readonly PdfDictionaryEntryInfo LangEntryInfo = new PdfDictionaryEntryInfo(
            "Lang",
            PdfValueTypes.String,
            619,
            PdfVersion.PDF_1_0,
            PdfValueOptions.Optional);

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private static readonly PdfDictionaryEntryInfo AltEntryInfo = new PdfDictionaryEntryInfo(
            "Alt",
            PdfValueTypes.String,
            622,
            PdfVersion.PDF_1_0,
            PdfValueOptions.Optional);

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private static readonly PdfDictionaryEntryInfo ActualTextEntryInfo = new PdfDictionaryEntryInfo(
            "ActualText",
            PdfValueTypes.String,
            623,
            PdfVersion.PDF_1_0,
            PdfValueOptions.Optional);

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private static readonly PdfDictionaryEntryInfo EEntryInfo = new PdfDictionaryEntryInfo(
            "E",
            PdfValueTypes.String,
            624,
            PdfVersion.PDF_1_0,
            PdfValueOptions.Optional);

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private static readonly PdfDictionaryEntryInfo TagSuspectEntryInfo = new PdfDictionaryEntryInfo(
            "TagSuspect",
            PdfValueTypes.Name,
            586,
            PdfVersion.PDF_1_0,
            PdfValueOptions.Optional);

        /// <summary>
        /// The only TagSuspect value that TagSuspectOrdering recognises or writes.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private static readonly PdfName orderingName = PdfName.Intern("Ordering");

        /// <summary>
        /// SetReadOnly runs after Initialize, so initialization can still write to the new
        /// dictionary.
        /// </summary>
        internal static PdfContentMarkProperties Create(bool readOnly = false)
        {
            var result = new PdfContentMarkProperties(
                PdfDictionary.Create());
            result.Initialize();

            if (readOnly)
                result.SetReadOnly();

            return result;
        }

        /// <summary>
        /// The checks run in a fixed order: a wrapper already attached is reused, an attached
        /// optional-content object supplies its own view, and a dictionary whose Type is OCG or
        /// OCMD gets its optional-content object created and attached first. For example, an
        /// unattached dictionary with Type OCMD yields
        /// PdfOptionalContentMembership.AsContentMarkProperties(). Only any other dictionary, or an
        /// array, gets a new wrapper.
        /// </summary>
        internal static PdfContentMarkProperties FromDictionaryOrArray(PdfBasicCollection source)
        {
            var attachedObject = source.AttachedObject;

            var markProps = attachedObject as PdfContentMarkProperties;

            if (markProps != null)
                return markProps;

            var optionalContent = attachedObject as PdfOptionalContent;

            if (optionalContent != null)
                return optionalContent.AsContentMarkProperties();

            var dictionary = source as PdfDictionary;

            if (dictionary != null)
            {
                var type = dictionary.GetTypeValue(false, false, optionalContentTypes);

                if (type.HasValue)
                {
                    switch (type.Value)
                    {
                        case PdfObjectType.OCG:
                            return dictionary
                                .GetOrCreateAttachedObject<PdfOptionalContentGroup>()
                                .AsContentMarkProperties();

                        case PdfObjectType.OCMD:
                            return dictionary
                                .GetOrCreateAttachedObject<PdfOptionalContentMembership>()
                                .AsContentMarkProperties();
                    }
                }
            }

            return new PdfContentMarkProperties(source);
        }

        /// <summary>
        /// Attaching itself lets later FromDictionaryOrArray calls on the same collection return
        /// this instance instead of creating a second wrapper.
        /// </summary>
        private PdfContentMarkProperties(PdfBasicCollection source)
        {
            this.source = source;
            this.source.AttachedObject = this;
        }

        /// <summary>
        /// Leaves the dictionary's AttachedObject untouched; the dictionary stays attached to
        /// whatever object it already had, typically the optional-content object, which
        /// OptionalContent reads.
        /// </summary>
        internal PdfContentMarkProperties(PdfOptionalContent optionalContent)
        {
            source = optionalContent.Dictionary;
        }

        /// <summary>
        /// True only when this wrapper owns the source, the source is a dictionary, and nothing
        /// inside it is indirect. An optional-content view or an array is never inlinable.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal bool CanBeInlined
        {
            get
            {
                return source.AttachedObject == this
                    && source.ObjectType == PdfBasicObjectType.Dictionary
                    && !source.HasIndirectDescendants();
            }
        }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal PdfOptionalContent OptionalContent
        {
            get
            {
                return source.AttachedObject as PdfOptionalContent;
            }
        }

        /// <summary>
        /// An array never counts as empty here, even with no elements.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal bool IsEmpty
        {
            get
            {
                return source.ObjectType == PdfBasicObjectType.Dictionary
                    && source.Count == 0;
            }
        }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal int? MarkedContentId
        {
            get
            {
                return DictionaryOrDefault
                    .GetValue<PdfInteger>(MCIDEntryInfo)?.Value;
            }
            set
            {
                DictionaryOrDefault[MCIDEntryInfo] = PdfInteger.Create(value);
            }
        }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal PdfLanguage? Language
        {
            get
            {
                // A missing entry gives null, and the getter then returns null rather than an
                // empty language.
                var value = (PdfString)DictionaryOrDefault[LangEntryInfo];

                if (value == null)
                    return null;

                return new PdfLanguage(value);
            }
            set
            {
                // Stores the string wrapped by the PdfLanguage, or null when no language is given.
                DictionaryOrDefault[LangEntryInfo] = value.HasValue ? value.Value.Value : null;
            }
        }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal string AlternativeDescription
        {
            get
            {
                return ((PdfString)DictionaryOrDefault[AltEntryInfo])
                    ?.ToString();
            }
            set
            {
                DictionaryOrDefault[AltEntryInfo] = PdfString.CreateOrNull(value);
            }
        }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal string ReplacementText
        {
            get
            {
                return ((PdfString)DictionaryOrDefault[ActualTextEntryInfo])
                    ?.ToString();
            }
            set
            {
                DictionaryOrDefault[ActualTextEntryInfo] = PdfString.CreateOrNull(value);
            }
        }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal string ExpansionText
        {
            get
            {
                return ((PdfString)DictionaryOrDefault[EEntryInfo])
                    ?.ToString();
            }
            set
            {
                DictionaryOrDefault[EEntryInfo] = PdfString.CreateOrNull(value);
            }
        }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal bool TagSuspectOrdering
        {
            get
            {
                // Any other TagSuspect name, or no entry, reads as false.
                return orderingName.Equals(DictionaryOrDefault[TagSuspectEntryInfo]);
            }
            set
            {
                DictionaryOrDefault[TagSuspectEntryInfo] = value ? orderingName : null;
            }
        }

        sealed override private protected PdfContentResource
            CloneIfNeededCore(PdfDocument document)
        {
            return CloneIfNeeded(document);
        }

        /// <summary>
        /// Empty source, either dictionary or array, gives null, so the caller has no properties to
        /// write. A read-only source is returned unchanged. A direct, inlinable dictionary is
        /// frozen in place and returned. Anything else goes through VerifyOrSetOrClone, and a
        /// replacement from it is wrapped again through FromDictionaryOrArray, so optional content
        /// keeps its routing.
        /// </summary>
        internal PdfContentMarkProperties CloneIfNeeded(
            PdfDocument document)
        {
            if (source.Count == 0)
                return null;

            if (source.IsReadOnly)
                return this;

            if (!source.IsValueOfIndirect && CanBeInlined)
            {
                SetReadOnly();
                return this;
            }

            PdfBasicContainer replacement;

            if (VerifyOrSetOrClone(source, document, true, out replacement))
            {
                // The replacement is cast to a collection, so both dictionary and array sources
                // get a wrapper.
                return FromDictionaryOrArray((PdfBasicCollection)replacement);
            }

            return this;
        }

        /// <summary>
        /// The new wrapper attaches itself to the copy, so the copy and this instance do not share
        /// a wrapper.
        /// </summary>
        internal PdfContentMarkProperties Clone()
        {
            return new PdfContentMarkProperties((PdfBasicCollection)source.Clone(true));
        }
    }
}
