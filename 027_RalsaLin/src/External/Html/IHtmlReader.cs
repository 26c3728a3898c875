namespace External.Html
{
    using System;
    using System.Collections.Generic;
    using RalsaLin.Html;

    /// <summary>
    /// The html reader interface.
    /// </summary>
    internal interface IHtmlReader : IDisposable
    {
        /// <summary>
        /// Gets a value indicating whether the current node is an end element.
        /// </summary>
        bool IsEndElement { get; }

        /// <summary>
        /// Gets the type of the current node.
        /// </summary>
        HtmlNodeType NodeType { get; }

        /// <summary>
        /// Gets the value of the current node.
        /// </summary>
        string Value { get; }

        /// <summary>
        /// Gets the attributes of the current node.
        /// </summary>
        IDictionary<string, string> Attributes { get; }

        /// <summary>
        /// Gets a value indicating whether the current node is an empty element.
        /// </summary>
        bool IsEmptyElement { get; }

        /// <summary>
        /// Gets the name of the current node.
        /// </summary>
        string Name { get; }

        /// <summary>
        /// Reads the next node.
        /// </summary>
        /// <returns>True if a node was read.</returns>
        bool Read();
    }
}
