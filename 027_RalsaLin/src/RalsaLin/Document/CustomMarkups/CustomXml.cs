namespace RalsaLin.Document.CustomMarkups
{
    /// <summary>
    /// Specifies how an element should map to custom XML data.
    /// </summary>
    internal sealed class CustomXml : CustomMarkup
    {
        /// <summary>
        /// Gets the type of this custom markup.
        /// </summary> 
        public override CustomMarkupType MarkupType => CustomMarkupType.CustomXml;

        /// <summary>
        /// Gets or sets the name of custom XML element.
        /// </summary> 
        public string Element { get; set; }

        /// <summary>
        /// Gets or sets the namespace of custom XML element.
        /// </summary> 
        public string Uri { get; set; }

        /// <summary>
        /// Gets or sets the properties associated with custom XML element.
        /// </summary> 
        public string Properties { get; set; }
    }
}
