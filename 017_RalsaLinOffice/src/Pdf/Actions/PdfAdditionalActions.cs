using RalsaLin.Office.Pdf.Objects;

namespace RalsaLin.Office.Pdf.Actions
{
    /// <summary>
    /// Reads and writes one trigger entry inside the owner's additional-actions dictionary, and
    /// creates or drops that dictionary as needed.
    /// </summary>
    sealed class PdfAdditionalActions : IPdfActionProvider
    {
        #region PDF Entries

        /// <summary>
        /// Specifies an additional-actions dictionary defining the actions that shall be taken in response
        /// to various trigger events affecting an annotation.
        /// </summary>
        private static readonly PdfDictionaryEntryInfo AAEntryInfo = new(
            name: "AA",
            allowedTypes: PdfValueTypes.Dictionary,
            commentId: PdfCommentIdentifier.PDF32000_2008_12_12_12_6_3,
            version: PdfVersion.PDF_1_2);

        /// <summary>
        /// Specifies the entry of the annotation-additional-actions dictionary defining
        /// cursor-entering action, that shall be performed when the cursor enters the annotation's 
        /// active area.
        /// </summary>
        internal static readonly PdfDictionaryEntryInfo EEntryInfo = new(
            name: "E",
            allowedTypes: PdfValueTypes.Dictionary,
            commentId: PdfCommentIdentifier.PDF32000_2008_12_12_12_6_3,
            version: PdfVersion.PDF_1_2);

        /// <summary>
        /// Specifies the entry of the annotation-additional-actions dictionary defining
        /// cursor-exiting action, that shall be performed when the cursor exits the annotation's 
        /// active area.
        /// </summary>
        internal static readonly PdfDictionaryEntryInfo XEntryInfo = new(
            name: "X",
            allowedTypes: PdfValueTypes.Dictionary,
            commentId: PdfCommentIdentifier.PDF32000_2008_12_12_12_6_3,
            version: PdfVersion.PDF_1_2);

        /// <summary>
        /// Specifies the entry of the annotation-additional-actions dictionary defining
        /// mouse-button-while-over-annotation action, that shall be performed when the mouse button is 
        /// pressed while the cursor is inside the annotation's active area.
        /// </summary>
        internal static readonly PdfDictionaryEntryInfo DEntryInfo = new(
            name: "D",
            allowedTypes: PdfValueTypes.Dictionary,
            commentId: PdfCommentIdentifier.PDF32000_2008_12_12_12_6_3,
            version: PdfVersion.PDF_1_2);

        /// <summary>
        /// Specifies the entry of the annotation-additional-actions dictionary defining
        /// mouse-button-while-over-annotation action, that shall be performed when the mouse button is 
        /// released while the cursor is inside the annotation's active area.
        /// </summary>
        internal static readonly PdfDictionaryEntryInfo UEntryInfo = new(
            name: "U",
            allowedTypes: PdfValueTypes.Dictionary,
            commentId: PdfCommentIdentifier.PDF32000_2008_12_12_12_6_3,
            version: PdfVersion.PDF_1_2);

        /// <summary>
        /// Specifies the entry of the annotation-additional-actions dictionary defining
        /// focus action, that shall be performed when the annotation receives the input focus.
        /// </summary>
        internal static readonly PdfDictionaryEntryInfo FoEntryInfo = new(
            name: "Fo",
            allowedTypes: PdfValueTypes.Dictionary,
            commentId: PdfCommentIdentifier.PDF32000_2008_12_12_12_6_3,
            version: PdfVersion.PDF_1_2);

        /// <summary>
        /// Specifies the entry of the annotation-additional-actions dictionary defining
        /// blur action, that shall be performed when the annotation loses the input focus.
        /// </summary>
        internal static readonly PdfDictionaryEntryInfo BlEntryInfo = new(
            name: "Bl",
            allowedTypes: PdfValueTypes.Dictionary,
            commentId: PdfCommentIdentifier.PDF32000_2008_12_12_12_6_3,
            version: PdfVersion.PDF_1_2);

        /// <summary>
        /// The entryInfo chooses which trigger this instance controls, for example cursor enter or
        /// mouse up.
        /// </summary>
        internal PdfAdditionalActions(PdfDictionary dictionary, PdfDictionaryEntryInfo entryInfo)
        {
            this.dictionary = dictionary;
            this.entryInfo = entryInfo;
        }

        #endregion

        #region Properties

        private readonly PdfDictionary dictionary;
        private readonly PdfDictionaryEntryInfo entryInfo;

        /// <inheritdoc />
        public PdfDictionary? First
        {
            // Yields null when either the additional-actions dictionary or the chosen entry is
            // missing.
            get { return (PdfDictionary?)((PdfDictionary?)dictionary[AAEntryInfo])?[entryInfo]; }

            set
            {
                var actionAdditionalActions = (PdfDictionary?)dictionary[AAEntryInfo];

                if (value != null)
                {
                    // The additional-actions dictionary is created only when a non-null action is
                    // stored.
                    if (actionAdditionalActions == null)
                        dictionary[AAEntryInfo] = actionAdditionalActions = PdfDictionary.Create();

                    actionAdditionalActions[entryInfo] = value.AsSettable();
                }
                else if (actionAdditionalActions != null)
                {
                    // Clearing the entry is ignored when no additional-actions dictionary exists.
                    actionAdditionalActions[entryInfo] = null;

                    // An emptied additional-actions dictionary is removed, so it is never left
                    // present but empty.
                    if (actionAdditionalActions.Count == 0)
                        dictionary[AAEntryInfo] = null;
                }
            }
        }

        #endregion

        #region Methods

        /// <summary>
        /// Removes only the mouse-up trigger and drops the additional-actions dictionary once it is
        /// empty.
        /// </summary>
        public static void RemoveMouseUp(PdfDictionary dictionary)
        {
            var annotationAdditionalActions = (PdfDictionary?)dictionary[AAEntryInfo];

            if (annotationAdditionalActions != null)
            {
                annotationAdditionalActions[UEntryInfo] = null;

                if (annotationAdditionalActions.Count == 0)
                    dictionary[AAEntryInfo] = null;
            }
        }

        #endregion
    }
}
