using System;
using System.Collections;
using System.Runtime.InteropServices;

namespace RalsaLin.Document
{
    /// <summary>
    /// Extensions class to allow com users to access main functions of the library.
    /// </summary>
    [ComVisible(true)]
    public class ComHelper
    {
        /// <summary>
        /// Initializes a new instance of the <see cref="ComHelper"/> class.
        /// </summary>
        public ComHelper()
        {
        }

        /// <summary>
        /// Sets the license.
        /// </summary>
        /// <param name="serialKey">The serial key.</param>
        public void ComSetLicense(string serialKey)
        {
            ComponentInfo.SetLicense(serialKey);
        }

        /// <summary>
        /// Loads from a file.
        /// </summary>
        /// <param name="path">The path.</param>
        /// <returns></returns>
        public DocumentModel Load(string path)
        {
            return DocumentModel.Load(path);
        }

        /// <summary>
        /// Loads from a file with given load options.
        /// </summary>
        /// <param name="path">The path.</param>
        /// <param name="options">The options.</param>
        /// <returns></returns>
        public DocumentModel LoadWithOptions(string path, object options)
        {
            return DocumentModel.Load(path, (LoadOptions)options);
        }

        /// <summary>
        /// Saves document with given save options.
        /// </summary>
        /// <param name="document">The document.</param>
        /// <param name="path">The path.</param>
        /// <param name="options">The options.</param>
        /// <exception cref="System.ArgumentNullException">document</exception>
        public void SaveWithOptions(object document, string path, object options)
        {
            if (document == null)
                throw new ArgumentNullException(nameof(document));

            ((DocumentModel)document).Save(path, ((SaveOptions)options));
        }

        /// <summary>
        /// Gets the child elements for a given parent, filtered by specified elements.
        /// </summary>
        /// <param name="parent">The parent.</param>
        /// <param name="recursively">if set to <c>true</c> [recursively].</param>
        /// <param name="filterElement">The filter element.</param>
        /// <returns></returns>
        /// <exception cref="System.ArgumentNullException">parent</exception>
        public ArrayList GetChildElements(object parent, bool recursively, int filterElement)
        {
            if (parent == null)
                throw new ArgumentNullException(nameof(parent));

            var result = new ArrayList();
            foreach (var element in ((Element)parent).GetChildElements(recursively, (ElementType)filterElement))
                result.Add(element);

            return result;
        }

        /// <summary>
        /// Gets the element collection count.
        /// </summary>
        /// <param name="elements">The elements.</param>
        /// <returns></returns>
        public int GetElementCollectionCount(object elements)
        {
            return ((ElementCollection)elements).Count;
        }

        /// <summary>
        /// Gets the element collection item.
        /// </summary>
        /// <param name="elements">The elements.</param>
        /// <param name="index">The index.</param>
        /// <returns></returns>
        public Element GetElementCollectionItem(object elements, int index)
        {
            return ((ElementCollection)elements)[index];
        }

        /// <summary>
        /// Removes the element collection item.
        /// </summary>
        /// <param name="elements">The elements.</param>
        /// <param name="index">The index.</param>
        public void RemoveElementCollectionItem(object elements, int index)
        {
            ((ElementCollection)elements).RemoveAt(index);
        }
    }
}
