/*
 * Wraps a PDF action dictionary in a typed object and links actions into a chain through the
 * dictionary's Next entry. FromDictionary is the entry point for reading. It reuses the wrapper
 * already attached to a dictionary, or builds one of the derived action types chosen by the S
 * name. Each constructor attaches itself back to its dictionary, so later lookups of the same
 * dictionary find that wrapper instead of building another. Derived classes create new
 * dictionaries with CreateDictionary, record their kind with SetActionType, and read and write
 * their own entries through the shared dictionary field.
 */
using System;
using System.Diagnostics;

using RalsaLin.Office.Pdf.Objects;

namespace RalsaLin.Office.Pdf.Actions
{
    abstract class PdfAction : PdfObject
    {
        #region PDF Entries

        /// <summary>
        /// Specifies the action's type.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private static readonly PdfDictionaryEntryInfo SEntryInfo = new(
            name: "S",
            allowedTypes: PdfValueTypes.Name,
            commentId: PdfCommentIdentifier.PDF32000_2008_12_12_12_6_2,
            version: PdfVersion.PDF_1_0,
            options: PdfValueOptions.Required);

        /// <summary>
        /// Specifies the next action to be performed after this one.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private static readonly PdfDictionaryEntryInfo NextEntryInfo = new(
            name: "Next",
            allowedTypes: PdfValueTypes.Array | PdfValueTypes.Dictionary,
            commentId: PdfCommentIdentifier.PDF32000_2008_12_12_12_6_2,
            version: PdfVersion.PDF_1_2);

        #endregion

        #region Initializing

        /// <summary>
        /// Action dictionary.
        /// </summary>
        /// <remarks>
        /// The field is used by derived classes.
        /// </remarks>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private protected readonly PdfDictionary dictionary;

        /// <summary>
        /// Builds an empty action dictionary and wraps it in an indirect object. The
        /// indirect-object wrapper returned by that call is not kept; only the dictionary is handed
        /// back to the derived action.
        /// </summary>
        private protected static PdfDictionary CreateDictionary()
        {
            var dictionary = PdfDictionary.Create(entryFactor: 3);
            PdfIndirectObject.Create(dictionary);
            return dictionary;
        }

        internal static PdfAction? FromDictionary(PdfDictionary? dictionary)
        {
            if (dictionary == null)
                return null;

            // Returning the attached object keeps one wrapper per dictionary. Repeated lookups of
            // the same action, for example while walking a Next chain, therefore yield the same
            // instance rather than new copies.
            if (dictionary.AttachedObject != null)
                return (PdfAction)dictionary.AttachedObject;

            // An S value that maps to none of the listed types falls to PdfUnknownAction, so every
            // non-null dictionary produces some action.
            switch (GetActionType(dictionary))
            {
                case PdfActionType.GoToPageView:
                    return dictionary.GetOrCreateAttachedObject<PdfGoToPageViewAction>();
                case PdfActionType.OpenFile:
                    return dictionary.GetOrCreateAttachedObject<PdfOpenFileAction>();
                case PdfActionType.OpenWebLink:
                    return dictionary.GetOrCreateAttachedObject<PdfOpenWebLinkAction>();
                case PdfActionType.SubmitForm:
                    return dictionary.GetOrCreateAttachedObject<Forms.PdfSubmitFormAction>();
                case PdfActionType.ResetForm:
                    return dictionary.GetOrCreateAttachedObject<Forms.PdfResetFormAction>();
                case PdfActionType.ImportFormData:
                    return dictionary.GetOrCreateAttachedObject<Forms.PdfImportFormDataAction>();
                case PdfActionType.RunJavaScript:
                    return dictionary.GetOrCreateAttachedObject<PdfRunJavaScriptAction>();
                default:
                    return dictionary.GetOrCreateAttachedObject<PdfUnknownAction>();
            }
        }

        private protected PdfAction(PdfDictionary dictionary)
        {
            this.dictionary = dictionary;
            // Attaching the wrapper here lets FromDictionary's AttachedObject check return this
            // instance on later lookups of the same dictionary.
            this.dictionary.AttachedObject = this;
        }

        #endregion

        #region Properties

        #region General properties

        /// <summary>
        /// Gets the type of the action.
        /// </summary>
        public abstract PdfActionType ActionType { get; }

        #endregion

        #region The underlying data

        internal sealed override PdfBasicCollection Source
        {
            get { return dictionary; }
        }

        internal sealed override PdfDictionary Dictionary
        {
            get { return dictionary; }
        }

        #endregion

        #region Links

        /// <summary>
        /// Gets or sets the next action to be performed after this one.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal PdfAction? NextAction
        {
            get
            {
                var valueOrArray = dictionary[NextEntryInfo];

                // Only a single dictionary is followed. When Next holds an array of actions, or is
                // absent, the getter returns null.
                if (valueOrArray is PdfDictionary value)
                    return FromDictionary(value);

                return null;
            }
            // Stores the next action's dictionary in Next, or null to clear it. Only the
            // dictionary is written, so the next action's own Next link comes along and the rest
            // of the chain stays behind it.
            set { dictionary[NextEntryInfo] = value != null ? value.dictionary.AsSettable() : null; }
        }

        #endregion

        #region Helpers

        private protected void SetActionType(PdfActionType value)
        {
            dictionary[SEntryInfo] = PdfEnum.GetName(value);
        }

        private protected static PdfActionType GetActionType(PdfDictionary dictionary)
        {
            // The S entry is cast to a name and mapped to the enum. When the mapping yields no
            // value, GetValueOrDefault returns default(PdfActionType).
            return PdfEnum.GetEnum<PdfActionType>((PdfName)dictionary[SEntryInfo]).GetValueOrDefault();
        }

        #endregion

        #endregion
    }
}
