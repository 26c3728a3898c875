namespace RalsaLin.Office.Document
{
    using System;

    using RalsaLin.Office.Document.StyleImplementation;
    using External.Compilation;

    /// <summary>
    /// Provides a base implementation for formatting (such as font, paragraph, etc.) classes.
    /// </summary>
    public abstract class Format
    {
        /// <summary>
        /// Clears all formatting.
        /// </summary>
        public abstract void ClearFormatting();

        #region Document

        /// <summary>
        /// Gets the core document as the strong-typed <see cref="DocumentModel"/>. This is used sololy for
        /// the internal implementation.
        /// </summary>
        protected abstract DocumentModel DocumentCore
        {
            // Derived formats supply the owning document; the public Document property only
            // forwards this value.
            get;
        }

        /// <summary>
        /// Gets the document containing the format.
        /// </summary>
        public DocumentModel Document
        {
            get { return this.DocumentCore; }
        }

        #endregion

        /// <summary>
        /// Checks the specified style setting.
        /// </summary>
        /// <param name="style">The style.</param>
        protected void CheckStyleSetting(Style style)
        {
        }

        #region Implementation
 
        /// <summary>
        /// Both references are passed by ref so the caller's own fields are rewritten in place.
        /// </summary>
        internal static void SetOwner<T>(IFormatProvider<T> provider, ref IFormatProvider<T> providerFieldOnFormat, ref T formatDataFieldOnProvider) where T : FormatData<T>
        {
            // Replacing the provider drops the format data cached on the previous one, so values
            // are resolved again from the new owner rather than reused from the old one.
            providerFieldOnFormat = provider;
            formatDataFieldOnProvider = null;
        }

        internal static void SetOwner<T, TFormatProvider>(TFormatProvider provider, ref TFormatProvider providerFieldOnFormat)
            where T : FormatData<T>
            where TFormatProvider : IFormatProvider<T>
        {
            // Unlike the other overload, this one keeps any cached format data and only swaps the
            // provider reference.
            providerFieldOnFormat = provider;
        }

        internal static TValue ResolveValue<TFormatData, TValue>(
            IFormatProvider<TFormatData> provider,
            External.Func<TFormatData, TValue> resolverFunc)
            where TFormatData : FormatData<TFormatData>
        {
            // A format with no owning provider resolves every property to the default of TValue,
            // for example 0 for a double or null for a reference type.
            if (provider == null)
            {
                return default(TValue);
            }

            return provider.Resolver(resolverFunc);
        }

        internal static TValue ResolveValue<TFormatData, TValue>(
            IFormatProvider<TFormatData> provider,
            External.Func<TFormatData, TValue> resolverFunc,
            External.Func<DocumentModel, IResolver<TFormatData>> getDocumentResolver)
            where TFormatData : FormatData<TFormatData>
        {
            if (provider == null)
            {
                return default(TValue);
            }

            // The document resolver delegate lets the provider fall back to document-level
            // settings when the format data itself holds no value.
            return provider.Resolver(resolverFunc, getDocumentResolver);
        }

        #endregion
    }
}
