/*
 * Keeps a provider's content stream as a root tree of parsed elements and controls when that tree
 * may change. The constructor parses the elements from the provider, and EndEdit writes them back.
 * Every change an element reports reaches OnChanged, which bumps version, while basicVersion
 * records the version that matches the stream. IsEdited compares the two, so EndEdit writes and
 * CancelEdit re-parses only when something changed. In the implicit edit mode the first change
 * opens an edit session and ends the session of the document's current editing page. Extracted
 * text and marked-content lookups are cached per version.
 */
using RalsaLin.Binary;
using RalsaLin.Pdf.Content.Text.Formatting;
using System;
using System.Collections.Generic;
using System.Diagnostics;

namespace RalsaLin.Pdf.Content
{
    internal sealed class PdfContent : PdfContentGroup, IPdfContentResourcesProvider
    {
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        readonly IPdfContentProvider provider;
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal readonly PdfDocument document;

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private PdfTextContentBuilder textBuilder;
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private bool isEditing;
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private int version;
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private int basicVersion;
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        TextCache text;
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        MarkedContentIdCache markedContentIds;
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal readonly ByteArrayRefBuilder stringBuffer = new ByteArrayRefBuilder();
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private readonly PdfContentFormatData initialFormatData;

        /// <summary>
        /// Passing a null collection to the base makes the element constructor set content to this
        /// instance, which marks it as the root. basicVersion is taken after parsing, so whatever
        /// version the parse leaves counts as unedited.
        /// </summary>
        internal PdfContent(IPdfContentProvider provider, PdfContentFormatData initialFormatData = null) : base(null, PdfContentFormatData.Initial)
        {
            this.provider = provider;
            this.document = provider.Document;
            this.initialFormatData = initialFormatData;
            ReadElements(initialFormatData);
            basicVersion = version;
        }

        internal override bool IsRoot => true;

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal string StreamText
        {
            get { return PdfContentProviderHelper.GetContentStreamAsString(provider); }
            set
            {
                BeginEdit();
                // The forced cancel discards the current element tree and re-parses it from the
                // stream just written, so Elements matches the new text even though no element was
                // edited.
                PdfContentProviderHelper.SetContentStreamAsString(provider, value, 256);
                CancelEdit(true);
            }
        }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal PdfContentResources Resources => provider.Resources;

        /// <summary>
        /// Returns null when no top-level, non-End mark carries this id.
        /// </summary>
        internal PdfContentMark GetContentMark(int id) => markedContentIds.Get(id, this);

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal PdfTextContentBuilder TextBuilder => textBuilder ?? (textBuilder = new PdfTextContentBuilder(this));

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal int BasicVersion => basicVersion;
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private bool IsEdited => basicVersion != version;

        private void ReadElements(PdfContentFormatData initialFormatData = null)
        {
            // Raising isEditing while parsing makes OnChanged skip its edit-mode checks, so
            // filling the tree never throws for a read-only provider and never opens an implicit
            // session.
            isEditing = true;
            PdfContentProviderHelper.ReadContentElements(provider, this.Elements, stringBuffer, initialFormatData);
            isEditing = false;
        }

        public void BeginEdit()
        {
            // A repeated BeginEdit does nothing, so one EndEdit or CancelEdit closes the session
            // however many times it was opened.
            if (isEditing)
                return;

            if (provider.EditMode == PdfContentEditMode.None)
                throw new InvalidOperationException("The content is not editable. To edit PdfForm's content, use PdfForm.Content property.");

            isEditing = true;
        }

        public void EndEdit(bool force = false)
        {
            if (!isEditing)
                return;

            isEditing = false;
            // The non-short-circuit | lets force write the elements even when version equals
            // basicVersion. Pending font face changes are accepted before the builder is dropped
            // and the tree is serialized, and syncing basicVersion afterwards makes IsEdited
            // false.
            if (IsEdited | force)
            {
                AcceptFontFaceChanges();
                textBuilder = null;
                PdfContentProviderHelper.WriteContentElements(provider, this.Elements);
                basicVersion = version;
            }

            // Releases the document's editing-page slot only when this provider holds it, so a
            // later change on any page can start a new implicit session.
            if (provider.EditMode == PdfContentEditMode.Implicit && ((object)provider == (object)document.EditingPage))
                document.SetEditingPage(null);
        }

        public void CancelEdit() => CancelEdit(false);

        internal void CancelEdit(bool force)
        {
            if (!isEditing)
                return;

            // isEditing is cleared before ReadElements, which sets and clears it itself. Resetting
            // version to basicVersion after the re-parse makes IsEdited false. The two caches are
            // cleared because a version number they were built at could recur against the rebuilt
            // tree.
            if (IsEdited | force)
            {
                textBuilder = null;
                Elements.Clear();
                isEditing = false;
                ReadElements(this.initialFormatData);
                version = basicVersion;
                text = default(TextCache);
                markedContentIds = default(MarkedContentIdCache);
            }
            else
            {
                isEditing = false;
            }

            if (provider.EditMode == PdfContentEditMode.Implicit && ((object)provider == (object)document.EditingPage))
                document.SetEditingPage(null);
        }

        internal void AcceptFontFaceChanges() => textBuilder?.AcceptFontFaceChanges();

        internal void OnChanged()
        {
            // Only the first change to unedited content outside a session is checked. None always
            // throws, and Explicit throws outside BeginEdit. Implicit ends the current editing
            // page's session, opens this one and registers this provider as the editing page,
            // casting it to PdfPage. Later changes only bump version.
            if (basicVersion == version && !isEditing)
            {
                if (provider.EditMode == PdfContentEditMode.None)
                    throw new InvalidOperationException("The content is not editable. To edit PdfForm's content, use PdfForm.Content property.");
                else if (provider.EditMode == PdfContentEditMode.Explicit)
                    throw new InvalidOperationException("The content is editable only between calls to PdfContent.BeginEdit and PdfContent.EndEdit or PdfContent.CancelEdit methods.");

                if (provider.EditMode == PdfContentEditMode.Implicit)
                {
                    document.EditingPage?.Content.EndEdit();
                    isEditing = true;
                    document.SetEditingPage((PdfPage)provider);
                }
            }
            version++;
        }

        /// <summary>
        /// text is a mutable struct field that is not readonly, so GetText stores its cache in
        /// place; on a readonly field the call would run on a copy and lose the cache.
        /// </summary>
        public override string ToString() => text.GetText(this);

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        PdfContentResources IPdfContentResourcesProvider.Resources => Resources;

        /// <summary>
        /// Only top-level elements are scanned for forms. While the last build found a Form
        /// element, every call re-extracts the text even if version has not moved.
        /// </summary>
        struct TextCache
        {
            int version;
            bool hasAnyForm;
            string text;

            public string GetText(PdfContent content)
            {
                if (text == null || version != content.version || hasAnyForm)
                {
                    version = content.version;
                    hasAnyForm = false;
                    foreach (var element in content.Elements)
                    {
                        if (element.ElementType == PdfContentElementType.Form)
                        {
                            hasAnyForm = true;
                            break;
                        }
                    }
                    text = new PdfLogicalOrderTextExtractor(content.Elements).GetText();
                }
                return text;
            }
        }

        /// <summary>
        /// Rebuilt whenever version has moved since the last build. Only top-level elements are
        /// scanned, so marks nested inside groups are not indexed.
        /// </summary>
        struct MarkedContentIdCache
        {
            int version;
            Dictionary<int, PdfContentMark> dictionary;

            public PdfContentMark Get(int id, PdfContent content)
            {
                if (dictionary == null || version != content.version)
                {
                    version = content.version;
                    if (dictionary == null)
                        dictionary = new Dictionary<int, PdfContentMark>();
                    else
                        dictionary.Clear();

                    foreach (var element2 in content.Elements)
                    {
                        if (element2.ElementType == PdfContentElementType.Mark)
                        {
                            var mark = (PdfContentMark)element2;
                            if (mark.MarkType != Marked.PdfContentMarkType.End)
                            {
                                var properties = mark.properties;
                                if (properties != null)
                                {
                                    // Dictionary-typed property sources are set shallow read-only
                                    // as they are indexed.
                                    if (properties.source.ObjectType == Objects.PdfBasicObjectType.Dictionary)
                                        properties.source.SetShallowReadOnlyDirect();

                                    var markedContentId = properties.MarkedContentId;
                                    if (markedContentId != null)
                                    {
                                        var id2 = markedContentId.GetValueOrDefault();
                                        // For a duplicate id the first mark in element order wins,
                                        // and later marks with that id are not returned.
                                        if (!dictionary.ContainsKey(id2))
                                            dictionary.Add(id2, mark);
                                    }
                                }
                            }
                        }
                    }
                }
                if (!dictionary.TryGetValue(id, out var result))
                    return null;

                return result;
            }
        }
    }
}
