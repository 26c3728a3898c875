/*
 * Hides where a dictionary comes from, so callers can read or replace it the same way. The entry
 * provider reads one entry of a host object's dictionary; it unwraps a stream to its dictionary on
 * reads and writes back the owning stream when there is one. The instance provider wraps a fixed
 * dictionary and refuses replacement. The two Create overloads choose between them.
 */
using System;
using RalsaLin.Pdf.Objects;

namespace RalsaLin.Pdf
{
    internal interface IPdfDictionaryProvider
    {
        public PdfDictionary? Dictionary { get; set; }

        public bool CreateStreamDictionary { get; }
    }

    internal abstract class PdfDictionaryProvider : IPdfDictionaryProvider
    {
        private readonly PdfDictionaryEntryInfo entryInfo;

        public static IPdfDictionaryProvider Create(PdfObject source, in PdfDictionaryEntryInfo entryInfo)
        {
            return new PdfDictionaryEntryProvider(source, entryInfo);
        }

        public static IPdfDictionaryProvider Create(PdfDictionary dictionary)
        {
            return new PdfDictionaryInstanceProvider(dictionary);
        }

        protected PdfDictionaryProvider(PdfDictionaryEntryInfo entryInfo)
        {
            this.entryInfo = entryInfo;
        }

        protected abstract PdfObject Source { get; }

        /// <summary>
        /// Null when the host has no dictionary yet; reads then return null without creating one.
        /// </summary>
        protected virtual PdfDictionary? SourceDictionary => this.Source.Dictionary;

        protected virtual PdfDictionary GetEditableSourceDictionary()
        {
            // Falls back to asking the host for an editable dictionary, which writes need when
            // none exists yet.
            return this.SourceDictionary ?? this.Source.GetProviderEditableDictionary();
        }

        public PdfDictionary? Dictionary
        {
            get
            {
                PdfBasicObject? @object = this.SourceDictionary?[this.entryInfo];

                // A stream entry is unwrapped to its dictionary, so callers always receive a
                // dictionary whether the entry holds a stream or a plain dictionary.
                if (@object?.ObjectType == PdfBasicObjectType.Stream)
                {
                    return ((PdfStream)@object).Dictionary;
                }
                else
                {
                    return (PdfDictionary?)@object;
                }
            }
            set
            {
                // Clearing an entry on a host with no dictionary is a no-op, so no empty
                // dictionary is created just to hold a removal.
                if (value is null && this.SourceDictionary is null)
                {
                    return;
                }

                // StreamOrSelf writes back the owning stream for a stream dictionary, matching how
                // the getter unwraps it.
                this.GetEditableSourceDictionary()[this.entryInfo] = value?.StreamOrSelf;
            }
        }

        /// <summary>
        /// True when the entry's declared type allows a stream, so callers know to create a stream
        /// dictionary rather than a plain one.
        /// </summary>
        public bool CreateStreamDictionary => this.entryInfo.Type.HasType(PdfBasicObjectType.Stream);

        private sealed class PdfDictionaryEntryProvider : PdfDictionaryProvider
        {
            private readonly PdfObject source;

            public PdfDictionaryEntryProvider(PdfObject source, PdfDictionaryEntryInfo entryInfo)
                : base(entryInfo)
            {
                this.source = source;
            }

            protected override PdfObject Source => this.source;
        }

        private sealed class PdfDictionaryInstanceProvider : IPdfDictionaryProvider
        {
            private readonly PdfDictionary dictionary;

            public PdfDictionaryInstanceProvider(PdfDictionary dictionary)
            {
                this.dictionary = dictionary;
            }

            public PdfDictionary Dictionary
            {
                get => this.dictionary;
                // The wrapped dictionary is fixed, so replacing it throws NotSupportedException.
                set => throw new NotSupportedException();
            }

            public bool CreateStreamDictionary => this.dictionary.IsStreamDictionary;
        }
    }
}
