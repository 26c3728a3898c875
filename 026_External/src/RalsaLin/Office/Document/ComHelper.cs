namespace RalsaLin.Office.Document
{
    using System.Collections;
    using System.Collections.Generic;
    using System.Runtime.InteropServices;
    using RalsaLin.Office.Document;
    using RalsaLin.Office.License;
    using External.Linq;

    /// <summary>
    /// Helper class for COM Interop methods.
    /// </summary>
    [ComVisible(true)]
    public class ComHelper
    {
        /// <summary>
        /// Sets the license key for RalsaLin.
        /// </summary>
        /// <param name="serialKey">Serial key.</param>
        public void ComSetLicense(string serialKey)
        {
            AppLicense.SetLicense(serialKey);
        }

        /// <summary>
        /// Loads the specified document.
        /// </summary>
        /// <param name="path">The path.</param>
        /// <returns>The loaded document.</returns>
        public DocumentModel Load(string path)
        {
            // A string is never a LoadOptions, so default load options are used.
            object opts = "";
            return this.LoadWithOptions(path, opts);
        }

        /// <summary>
        /// Loads the specified document with options.
        /// </summary>
        /// <param name="path">The path.</param>
        /// <param name="options">Optional <see cref="LoadOptions"/> for the LoadDocument method.</param>
        /// <returns>The loaded document.</returns>
        public DocumentModel LoadWithOptions(string path, object options)
        {
            LoadOptions opts;
            // Any value that is not a LoadOptions, including null, gives default options, which
            // lets COM callers pass an empty value.
            if (!(options is LoadOptions))
                opts = new LoadOptions();
            else
                opts = (LoadOptions)options;

            return DocumentModel.Load(path, opts);
        }

        /// <summary>
        /// Saves the specified document.
        /// </summary>
        /// <param name="document">The document.</param>
        /// <param name="path">The path.</param>
        /// <param name="options">Optional <see cref="SaveOptions"/> for the Save method.</param>
        public void SaveWithOptions(object document, string path, object options)
        {
            SaveOptions opts;
            // Any value that is not a SaveOptions, including null, saves as Open XML.
            if (!(options is SaveOptions))
                opts = SaveOptions.SaveOpenXml();
            else
                opts = (SaveOptions)options;

            DocumentModel m = (DocumentModel)document;
            m.Save(path, opts);
        }

        /// <summary>
        /// Gets a list of child elements.
        /// </summary>
        /// <param name="parent">The parent element.</param>
        /// <param name="recursively">
        /// If set to <c>true</c>, searches recursively.
        /// If set to <c>false</c>, searches only the direct children of the parent element.
        /// </param>
        /// <param name="filterElement">Defines which element types will be returned.</param>
        /// <returns>The child elements, or an empty list if <paramref name="parent"/> is <c>null</c>.</returns>
        public ArrayList GetChildElements(object parent, bool recursively, int filterElement)
        {
            if (parent == null)
                return new ArrayList();

            IEnumerable<Element> source = ((Element)parent).GetChildElements(recursively);

            // The number from COM is read as an ElementType; the value Element means no type
            // filter.
            ElementType type = (ElementType)filterElement;

            if (type != ElementType.Element)
            {
                source = from elem in source
                         where elem.ElementType == type
                         select elem;
            }

            // Copied into an ArrayList so COM clients get a plain list.
            ArrayList al = new ArrayList();
            foreach (Element result in source)
                al.Add(result);

            return al;
        }

        /// <summary>
        /// Gets the count of a ChildElementCollection.
        /// </summary>
        /// <param name="elements">The element collection.</param>
        /// <returns>The number of elements in the collection.</returns>
        public int GetElementCollectionCount(object elements)
        {
            // A null collection counts as 0; an object of another type gives a null reference
            // error.
            if (elements == null)
                return 0;
            return (elements as ChildElementCollection).Count;
        }

        /// <summary>
        /// Gets a value from a ChildElementCollection.
        /// </summary>
        /// <param name="elements">The element collection.</param>
        /// <param name="index">The index of the element.</param>
        /// <returns>The element.</returns>
        public Element GetElementCollectionItem(object elements, int index)
        {
            // An object that is not an element list gives a null reference error rather than a
            // cast error.
            return (elements as IList<Element>)[index];
        }

        /// <summary>
        /// Removes an item from a ChildElementCollection.
        /// </summary>
        /// <param name="elements">The element collection.</param>
        /// <param name="index">The index of the element.</param>
        public void RemoveElementCollectionItem(object elements, int index)
        {
            ((ChildElementCollection)elements).RemoveAt(index);
        }
    }

}
