namespace RalsaLin.Document
{
    using Document.StyleImplementation;
    using Document.Tables;
    using Document.Utilities.Flyweight;
    using System;

    public abstract class Format
    {
        public DocumentModel Document => DocumentCore;

        public abstract void ClearFormatting();

        /// <summary>
        /// Null is accepted. A non-list style must already belong to a document, and to this
        /// format's document when there is one. A list style with no document is adopted into this
        /// format's document, and a list style from a different document is rejected.
        /// </summary>
        protected void CheckStyleSetting(Style style)
        {
            if (style == null)
            {
                return;
            }
            DocumentModel document = Document;
            if (style.StyleType != StyleType.List)
            {
                if (style.Document == null || (document != null && style.Document != document))
                {
                    throw new ArgumentException("Cannot set style that doesn't belong to the current DocumentModel. First add style to the DocumentModel.Styles collection and then use it.");
                }
                return;
            }
            if (style.Document == null)
            {
                if (document != null)
                {
                    style.SetDocument(document, false, false);
                }
            }
            else if (document != null && style.Document != document)
            {
                throw new ArgumentException("Cannot set style that doesn't belong to the current DocumentModel. First add style to the DocumentModel.Styles collection and then use it.");
            }
        }

        internal static void SetOwner<T>(IFormatProvider<T> provider, ref IFormatProvider<T> providerFieldOnFormat, ref T formatDataFieldOnProvider) where T : FormatData<T>
        {
            if (provider == null)
            {
                throw new ArgumentNullException("provider");
            }
            // The cast detects an unowned format, whose field still holds its own data. After
            // SetOwner the field holds the owner's provider, so the cast gives null and a second
            // owner is refused.
            T startingFormatData = providerFieldOnFormat as T;
            if (startingFormatData == null)
            {
                throw new InvalidOperationException("Format already has its owner (it's already used on some Element/Style). One Format cannot be used by the two items. For such scenario use Format.Clone() method.");
            }

            // The document is read from the data the provider holds before that data is replaced,
            // so the incoming data takes on the owner's document.
            DocumentModel document = formatDataFieldOnProvider.Document;

            Style styleUsedByStartingFormat = startingFormatData.Style;
            if (styleUsedByStartingFormat != null)
            {
                if (styleUsedByStartingFormat.StyleType != StyleType.List)
                {
                    if (styleUsedByStartingFormat.Document != document)
                    {
                        throw new InvalidOperationException("Cannot set format because it contains Style from another document.");
                    }
                }
                else
                {
                    if (styleUsedByStartingFormat.Document == null)
                    {
                        if (document != null)
                        {
                            styleUsedByStartingFormat.SetDocument(document);
                        }
                    }
                    else if (styleUsedByStartingFormat.Document != document)
                    {
                        throw new InvalidOperationException("Cannot set format because it contains Style from another document.");
                    }
                }
            }

            // The data is swapped in first. The format then points at the provider, so later reads
            // go through the owner, and finally the data is stamped with the owner's document.
            formatDataFieldOnProvider = startingFormatData;
            providerFieldOnFormat = provider;
            formatDataFieldOnProvider.Document = document;

            // Registration with the factory comes last, after the provider already holds the final
            // data.
            if (provider.Factory != null)
            {
                provider.Factory.AddItem(provider);
            }
        }

        internal static void SetOwner<T, TFormatProvider>(TFormatProvider provider, ref TFormatProvider providerFieldOnFormat) where T : FormatData<T> where TFormatProvider : IFormatProvider<T>
        {
            if (provider == null)
            {
                throw new ArgumentNullException("provider");
            }
            T startingFormatData = providerFieldOnFormat as T;
            if (startingFormatData == null)
            {
                throw new InvalidOperationException("Format already has its owner (it's already used on some Element/Style). One Format cannot be used by the two items. For such scenario use Format.Clone() method.");
            }

            // Here the document comes from provider.Item, the provider's current data, before Item
            // is replaced below.
            DocumentModel document = provider.Item.Document;

            Style styleUsedByStartingFormat = startingFormatData.Style;
            if (styleUsedByStartingFormat != null)
            {
                if (styleUsedByStartingFormat.StyleType != StyleType.List)
                {
                    if (styleUsedByStartingFormat.Document != document)
                    {
                        throw new InvalidOperationException("Cannot set format because it contains Style from another document.");
                    }
                }
                else
                {
                    if (styleUsedByStartingFormat.Document == null)
                    {
                        if (document != null)
                        {
                            styleUsedByStartingFormat.SetDocument(document, false, false);
                        }
                    }
                    else if (styleUsedByStartingFormat.Document != document)
                    {
                        throw new InvalidOperationException("Cannot set format because it contains Style from another document.");
                    }
                }
            }

            provider.Item = startingFormatData;
            providerFieldOnFormat = provider;
            provider.Item.Document = document;

            if (provider.Factory != null)
            {
                provider.Factory.AddItem(provider);
            }
        }

        internal static U ResolveValue<T, U>(IFormatProvider<T> provider, Func<T, U> resolverFunc) where T : FormatData<T>
        {
            return ResolveValue(provider, resolverFunc, null);
        }

        /// <summary>
        /// Returns the first successful resolution. Example: when the chain fails and there is no
        /// document or document resolver, the result is default(U), which is null for a string, 0
        /// for an int and false for a bool.
        /// </summary>
        internal static U ResolveValue<T, U>(IFormatProvider<T> provider, Func<T, U> resolverFunc, Func<DocumentModel, IResolver<T>> getDocumentResolver) where T : FormatData<T>
        {
            U result;
            if (provider.TryResolve(resolverFunc, out result))
            {
                return result;
            }
            if (provider.Item.Document != null && getDocumentResolver != null)
            {
                if (getDocumentResolver(provider.Item.Document).TryResolve(resolverFunc, out result))
                {
                    return result;
                }
            }
            return default(U);
        }

        protected abstract DocumentModel DocumentCore { get; }
    }
}
