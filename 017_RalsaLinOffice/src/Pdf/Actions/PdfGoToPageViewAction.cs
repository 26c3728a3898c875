/*
 * Wraps a PDF action dictionary whose D entry holds the target destination. The destination is
 * either a name or string resolved against the owning document, or an explicit destination array.
 * The static constructor registers a factory so existing dictionaries can be wrapped as this type,
 * while Create builds a fresh dictionary and calls Initialize to write the action type.
 * Destination, DestinationName and SetDestination all overwrite the same D entry, so the last
 * assignment wins.
 */
using System;
using System.Diagnostics;
using System.Diagnostics.CodeAnalysis;
using RalsaLin.Office.Pdf.Objects;

namespace RalsaLin.Office.Pdf.Actions
{
    /// <summary>
    /// The GoToPageView action, as defined in the PDF specification.
    /// </summary>
    internal sealed class PdfGoToPageViewAction : PdfAction
    {
        /// <summary>
        /// The D entry is required and accepts a name, a string or an array.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private static readonly PdfDictionaryEntryInfo DEntryInfo = new PdfDictionaryEntryInfo(
            "D",
            PdfValueTypes.Name | PdfValueTypes.String | PdfValueTypes.Array,
            426,
            PdfVersion.PDF_1_0,
            PdfValueOptions.Required
        );

        /// <summary>
        /// Initialize runs only on this path. The private constructor used by the factory wraps an
        /// existing dictionary and leaves it as it is.
        /// </summary>
        internal static PdfGoToPageViewAction Create()
        {
            var @this = new PdfGoToPageViewAction(CreateDictionary());
            @this.Initialize();
            return @this;
        }

        static PdfGoToPageViewAction()
        {
            PdfBasicCollection.RegisterAttachedObjectFactory(PdfObjectFactory.FromDictionary(dictionary => new PdfGoToPageViewAction(dictionary)));
        }

        private PdfGoToPageViewAction(PdfDictionary dictionary)
            : base(dictionary) { }

        internal override void Initialize()
        {
            SetActionType(PdfActionType.GoToPageView);
        }

        public override PdfActionType ActionType
        {
            get { return PdfActionType.GoToPageView; }
        }

        public PdfDestination Destination
        {
            get
            {
                // A name or string is resolved as a named destination through the document
                // attached to the dictionary's root, and a null root passes a null document. An
                // array is read as an explicit destination. Any other object type yields null.
                var basicObject = dictionary[DEntryInfo];
                switch (basicObject.ObjectType)
                {
                    case PdfBasicObjectType.String:
                    case PdfBasicObjectType.Name:
                        return PdfDestination.FromNameOrString(
                            basicObject, (PdfDocument)dictionary.Root?.AttachedObject
                        );
                    case PdfBasicObjectType.Array:
                        return PdfDestination.FromArray((PdfArray)basicObject);
                    default:
                        return null;
                }
            }
            [param: DisallowNull]
            set
            {
                // Stores the destination's underlying array in D, replacing any name or string. A
                // null value throws instead.
                dictionary[DEntryInfo] = value?.array.AsSettable(true)
                    ?? throw new ArgumentNullException(nameof(value));
            }
        }

        /// <remarks>
        /// Only if the destination specified is a name object or a string is the result non-null; otherwise, null is returned.
        /// </remarks>
        public string? DestinationName
        {
            get
            {
                // A name is read through ToString, while a string is decoded as Byte-encoded text.
                // An array yields null.
                var basicObject = dictionary[DEntryInfo];
                switch (basicObject.ObjectType)
                {
                    case PdfBasicObjectType.Name:
                        return basicObject.ToString();
                    case PdfBasicObjectType.String:
                        return ((PdfString)basicObject).ToString(Text.PdfEncoding.Byte);
                    default:
                        return null;
                }
            }
            [param: DisallowNull]
            set
            {
                // Written as a literal string rather than a name object, so a later read goes
                // through the String branch with the same Byte encoding.
                dictionary[DEntryInfo] = PdfString.Create(
                    value ?? throw new ArgumentNullException(nameof(value)), Text.PdfEncoding.Byte, PdfStringForm.Literal
                );
            }
        }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal PdfBasicObject? DestinationNameObject
        {
            get
            {
                // Returns the raw name or string object undecoded, or null when D holds an array
                // or anything else.
                var basicObject = dictionary[DEntryInfo];
                switch (basicObject.ObjectType)
                {
                    case PdfBasicObjectType.Name:
                    case PdfBasicObjectType.String:
                        return basicObject;
                    default:
                        return null;
                }
            }
        }

        /// <summary>
        /// Builds an explicit destination by setting its page and then its view. It stores the
        /// destination through the Destination setter, replacing any named destination, and returns
        /// the new object so the caller can adjust it further.
        /// </summary>
        public PdfDestination? SetDestination(PdfPage page, PdfDestinationViewType viewType, params double?[] parameters)
        {
            var d = PdfDestination.Create();
            d.Page = page;
            d.SetView(viewType, parameters);
            Destination = d;
            return d;
        }
    }
}
