namespace RalsaLin.Document.CustomMarkups
{
    /// <summary>
    /// Represents the base class for custom XML markups supported by the API.
    /// </summary>
    internal abstract class CustomMarkup
    {
        /// <summary>
        /// A markup instance is matched by reference, so a start and its end must share the same
        /// object.
        /// </summary>
        protected CustomMarkup()
        {
        }

        /// <summary>
        /// Gets the type of this custom markup.
        /// </summary> 
        public abstract CustomMarkupType MarkupType { get; }
    }
}
