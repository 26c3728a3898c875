/*
 * Carries a single PaperSrc string for page setup, without validation.
 */
namespace RalsaLin.Document.OpenXml.Preservation
{
    internal sealed class PageSetupPreservationData
    {
        #region Properties

        public string PaperSrc { get; set; }
        #endregion Properties
    }
}
