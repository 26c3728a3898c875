using System;
using RalsaLin.Office.Document.StyleImplementation;
using RalsaLin.Office.Document.Utilities.Flyweight;

namespace RalsaLin.Office.Document
{

    /// <summary>
    /// Provides set of methods used to manage instances of style-like types.
    /// </summary>
    public abstract class Format
    {

        /// <summary>
        /// Clears the formatting.
        /// </summary>
        public abstract void ClearFormatting();

        /// <summary>
        /// Gets the document DocumentCore.
        /// </summary>
        /// <value>The document.</value>
        protected abstract DocumentModel DocumentCore
        {
            get;
        }

        /// <summary>
        /// Gets the document.
        /// </summary>
        /// <value>The document.</value>
        /// <remarks>The document can be null if item is not used</remarks>
        public DocumentModel Document
        {
            get { return DocumentCore; }
        }

        /// <summary>
        /// Checks the style setting.
        /// </summary>
        /// <param name="style">The style.</param>
        /// <remarks>
        /// <para>It is valid to set numbering list style of different document. If document differs
        /// target list will be added to the document of style.</para>
        /// </remarks>
        protected void CheckStyleSetting(Style style)
        {
            // A null style needs no document check and is accepted as is.
            if (style == null)
                return;

            var thisDocument = Document;

            if(style.StyleType == StyleType.List)
            {
                // A detached list style is adopted by this document; if this format has no
                // document either, the style simply stays detached.
                if (style.Document == null)
                {
                    if (thisDocument != null)
                        style.SetDocument(thisDocument, false, false);
                }
                else if(thisDocument != null && !ReferenceEquals(style.Document, thisDocument))
                {
                    throw new ArgumentException("Cannot set style that doesn't belong to the current DocumentModel. First add style to the DocumentModel.Styles collection and then use it.");
                }
            }
            else
            {
                // Non-list styles must already belong to some document; when this format has no
                // document, a style from any document passes.
                if (style.Document == null || (thisDocument != null && !ReferenceEquals(style.Document, thisDocument)))
                    throw new ArgumentException("Cannot set style that doesn't belong to the current DocumentModel. First add style to the DocumentModel.Styles collection and then use it.");
            }
        }

        internal static void SetOwner<T>(IFormatProvider<T> provider, ref IFormatProvider<T> providerFieldOnFormat, ref T formatDataFieldOnProvider)
            where T : FormatData<T>
        {
            if (provider == null)
                throw new ArgumentNullException("provider");

            // The format counts as free only while its provider field still holds a T, which is
            // then used as the format; once it points to another provider the cast yields null and
            // the call throws.
            var format = providerFieldOnFormat as T;
            if (format == null)
                throw new InvalidOperationException(
                    "Format already has its owner (it's already used on some Element/Style). One Format cannot be used by the two items. For such scenario use Format.Clone() method.");

            // The document is read before the assignments below replace the provider's data, so
            // the new format takes over the document of the data it replaces.
            var document = formatDataFieldOnProvider.Document;

            var style = format.Style;
            if (style != null)
            {
                if (style.StyleType == StyleType.List)
                {
                    if (style.Document == null)
                    {
                        if (document != null)
                            style.SetDocument(document);
                    }
                    else if (!ReferenceEquals(style.Document, document))
                    {
                        throw new InvalidOperationException("Cannot set format because it contains Style from another document.");
                    }
                }
                else if (!ReferenceEquals(style.Document, document))
                {
                    // ReferenceEquals treats two nulls as equal, so a detached non-list style
                    // passes only when the owner has no document either.
                    throw new InvalidOperationException("Cannot set format because it contains Style from another document.");
                }
            }

            
            // The provider and the format are linked both ways, and the document is then copied
            // onto the format so it reports the owner's document.
            formatDataFieldOnProvider = format;
            providerFieldOnFormat = provider;
            formatDataFieldOnProvider.Document = document;

            // Registration comes last, after the provider already holds its final data.
            if (provider.Factory != null)
                provider.Factory.AddItem(provider);
        }

        internal static void SetOwner<T, TFormatProvider>(TFormatProvider provider, ref TFormatProvider providerFieldOnFormat)
            where T : FormatData<T>
            where TFormatProvider : IFormatProvider<T>
        {
            if (provider == null)
                throw new ArgumentNullException("provider");

            var format = providerFieldOnFormat as T;
            if (format == null)
                throw new InvalidOperationException(
                    "Format already has its owner (it's already used on some Element/Style). One Format cannot be used by the two items. For such scenario use Format.Clone() method.");

            // Taken from the current Item before the assignment below overwrites it; reading it
            // afterwards would return the incoming format's own document instead.
            var document = provider.Item.Document;

            var style = format.Style;
            if (style != null)
            {
                if (style.StyleType == StyleType.List)
                {
                    if (style.Document == null)
                    {
                        if (document != null)
                            style.SetDocument(document, false, false);
                    }
                    else if (!ReferenceEquals(style.Document, document))
                    {
                        throw new InvalidOperationException("Cannot set format because it contains Style from another document.");
                    }
                }
                else if (!ReferenceEquals(style.Document, document))
                {
                    throw new InvalidOperationException("Cannot set format because it contains Style from another document.");
                }
            }

            provider.Item = format;
            providerFieldOnFormat = provider;

            provider.Item.Document = document;

            if (provider.Factory != null)
                provider.Factory.AddItem(provider);
        }

        internal static U ResolveValue<T, U>(IFormatProvider<T> provider, Func<T, U> resolverFunc) where T : FormatData<T>
        {
            // Without a document resolver, only the provider's own chain is consulted.
            return ResolveValue(provider, resolverFunc, null);
        }
        
        internal static U ResolveValue<T, U>(IFormatProvider<T> provider, Func<T, U> resolverFunc, Func<DocumentModel, IResolver<T>> getDocumentResolver)
            where T : FormatData<T>
        {

            U value;
            if ( provider.TryResolve(resolverFunc, out value))
                return value;

            // The fallback needs both a document and a resolver delegate; a detached format or a
            // null delegate skips it.
            if (provider.Item.Document != null && getDocumentResolver != null)
            {
                if (getDocumentResolver(provider.Item.Document).TryResolve(resolverFunc, out value))
                    return value;
            }

            // When nothing resolves, the default is returned, e.g. null for string, 0 for int,
            // false for bool, which callers cannot tell apart from an explicitly stored default.
            return default(U);
        }
    }
}
