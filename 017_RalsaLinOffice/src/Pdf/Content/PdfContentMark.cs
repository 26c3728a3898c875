/*
 * Represents one marked-content boundary in a content element collection, which can be a point, a
 * start or an end, and pairs each start with its end by scanning neighbouring elements while
 * tracking nesting depth. The tag and properties of a sequence are stored only on its start mark.
 * Accessors called on an end mark are redirected through Start, so reading or writing either end
 * touches the same state. Writes to the start mark go through Set or OnChanged, so the change is
 * reported after each update. Cloning copies the tag and, when properties exist, clones them into
 * the destination document if needed.
 */
namespace RalsaLin.Office.Pdf.Content
{
    using System.Diagnostics;

    using Marked;

    /// <summary>
    /// A single boundary element whose tag and properties are meaningful only on its Start mark or
    /// on a Point mark.
    /// </summary>
    internal sealed class PdfContentMark : PdfContentElement
    {
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal PdfContentMarkTag tag;

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal PdfContentMarkProperties properties;

        internal PdfContentMark(PdfContentElementCollection collection, PdfContentMarkType markType)
            : base(collection)
        {
            this.MarkType = markType;
        }

        public override PdfContentElementType ElementType
        {
            get { return PdfContentElementType.Mark; }
        }

        public Marked.PdfContentMarkType MarkType { get; }

        public PdfContentMarkTag Tag
        {
            get { return this.Start.tag; }
            set
            {
                PdfContentMark start = this.Start;
                // The start mark's own field is passed by reference, so the value is stored on the
                // start even when this setter runs on an end mark.
                start.Set(ref start.tag, value);
            }
        }

        public PdfContentMarkProperties Properties
        {
            // When no properties are stored, the getter returns the shared empty read-only
            // instance, so callers never receive null.
            get { return this.Start.properties ?? PdfContentMarkProperties.EmptyReadOnly; }
            set
            {
                PdfContentMark start = this.Start;
                // Properties that belong to another document are brought into this one through
                // CloneIfNeeded, and null clears them. OnChanged runs only when the stored
                // reference actually changes, so assigning the same instance does nothing.
                PdfContentMarkProperties newProperties = value?.CloneIfNeeded(this.content.document);
                if (!ReferenceEquals(start.properties, newProperties))
                {
                    start.properties = newProperties;
                    start.OnChanged();
                }
            }
        }

        /// <summary>
        /// Ensures the start mark holds a writable, dictionary-backed properties object and returns
        /// it. A new one is created when none exists or when the current source is not a
        /// dictionary, and a read-only one is replaced by a clone. OnChanged runs on every call,
        /// even when the existing object is returned as it is.
        /// </summary>
        public PdfContentMarkProperties GetEditableProperties()
        {
            PdfContentMark start = this.Start;
            PdfContentMarkProperties oldProperties = start.properties;
            if (oldProperties == null)
                start.properties = oldProperties = PdfContentMarkProperties.Create(false);
            else
            {
                Objects.PdfBasicCollection array = oldProperties.source;
                // An array-backed source, which is what AssociatedFilesArrayProvider stores, is
                // replaced here by empty dictionary properties, not converted.
                if (array.ObjectType != Objects.PdfBasicObjectType.Dictionary)
                    start.properties = oldProperties = PdfContentMarkProperties.Create(false);
                else if (array.IsReadOnly)
                    start.properties = oldProperties = oldProperties.Clone();
            }

            start.OnChanged();
            return oldProperties;
        }

        public PdfAssociatedFileCollection AssociatedFiles
        {
            get
            {
                // Point marks get null. Other marks get a new collection on each call, backed by
                // the start mark, so both ends of a sequence expose the same array.
                return this.MarkType != PdfContentMarkType.Point ?
                    new PdfAssociatedFileCollection(new AssociatedFilesArrayProvider(this.Start)) :
                    null;
            }
        }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal PdfOptionalContent OptionalContent
        {
            get { return this.Properties.OptionalContent; }
            // Setting optional content replaces the whole properties object with one derived from
            // it, and null clears the properties.
            set { this.Properties = value?.AsContentMarkProperties(); }
        }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal PdfContentMark Start
        {
            // An end mark searches backward for its start, while start and point marks return
            // themselves; End below mirrors this with a forward search.
            get { return this.MarkType == PdfContentMarkType.End ? this.FindStart() : this; }
        }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal PdfContentMark End
        {
            get { return this.MarkType == PdfContentMarkType.Start ? this.FindEnd() : this; }
        }

        public override string ToString()
        {
            // The tag is printed only for start and point marks, because an end mark's own tag
            // field is never assigned.
            return this.ElementType.ToString() + " " + this.MarkType + " " +
                (this.MarkType != PdfContentMarkType.End ? this.tag.ToString() : string.Empty);
        }

        private PdfContentMark FindStart()
        {
            // Walks backward while counting unmatched ends. For example, with Start A, Start B,
            // End B before this end, End B raises balance to 1, Start B lowers it to 0, and Start
            // A is returned. Point marks are ignored. The result is null if no unmatched start
            // exists.
            int balance = 0;
            foreach (PdfContentElement element in this.GetAllPrevious())
                if (element.ElementType == PdfContentElementType.Mark)
                {
                    var mark = (PdfContentMark)element;
                    switch (mark.MarkType)
                    {
                    case PdfContentMarkType.Start:
                        if (balance > 0)
                            balance--;
                        else
                            return mark;
                        break;
                    case PdfContentMarkType.End:
                        balance++;
                        break;
                    }
                }

            return null;
        }

        private PdfContentMark FindEnd()
        {
            // Mirror of FindStart that walks forward. Each nested start raises the balance, and
            // the first end seen at balance 0 is the match. The result is null if the sequence is
            // never closed.
            int balance = 0;
            foreach (PdfContentElement element in this.GetAllNext())
                if (element.ElementType == PdfContentElementType.Mark)
                {
                    var mark = (PdfContentMark)element;
                    switch (mark.MarkType)
                    {
                    case PdfContentMarkType.Start:
                        balance++;
                        break;
                    case PdfContentMarkType.End:
                        if (balance > 0)
                            balance--;
                        else
                            return mark;
                        break;
                    }
                }

            return null;
        }

        private protected override PdfContentElement CloneCore(PdfContentElementCollection collection, PdfCloneContext context)
        {
            return this.Clone(collection, context);
        }

        /// <summary>
        /// Properties are cloned for the context's destination document when a clone context is
        /// given, and for the target collection's own document otherwise. The tag is copied as it
        /// is.
        /// </summary>
        internal PdfContentMark Clone(PdfContentElementCollection collection, PdfCloneContext context)
        {
            return new PdfContentMark(collection, this.MarkType)
            {
                tag = this.tag,
                properties = this.properties?.CloneIfNeeded(context != null ? context.DestinationDocument : collection.parent.content.document)
            };
        }

        /// <summary>
        /// Exposes the start mark's properties source as the associated-files array, storing the
        /// array itself as that source.
        /// </summary>
        private sealed class AssociatedFilesArrayProvider : IPdfArrayProvider
        {
            private readonly PdfContentMark startMark;

            internal AssociatedFilesArrayProvider(PdfContentMark startMark)
            {
                this.startMark = startMark;
            }

            public Objects.PdfArray Array
            {
                // Yields an array only when the properties are array-backed. Dictionary-backed or
                // missing properties read as no array.
                get { return this.startMark.properties?.source as Objects.PdfArray; }
                set
                {
                    if (value != null)
                    {
                        // A direct array is wrapped in a new indirect object before it becomes the
                        // properties source.
                        if (!value.IsValueOfIndirect)
                            Objects.PdfIndirectObject.Create(value);

                        this.startMark.properties = PdfContentMarkProperties.FromDictionaryOrArray(value);
                    }
                    else
                    {
                        // Clearing keeps an existing empty array. When there is no array, or the
                        // array is non-empty, it is replaced by a fresh empty indirect array, so
                        // the mark still carries an array source after the clear.
                        Objects.PdfArray array = ((IPdfArrayProvider)this).Array;
                        if (array == null || array.Count != 0)
                        {
                            array = Objects.PdfArray.Create();
                            Objects.PdfIndirectObject.Create(array);
                            this.startMark.properties = PdfContentMarkProperties.FromDictionaryOrArray(array);
                        }
                    }
                }
            }
        }
    }
}
