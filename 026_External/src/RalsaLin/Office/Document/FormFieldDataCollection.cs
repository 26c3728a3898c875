/*
 * Collects the form field data found in a content range of a document and offers lookup by name, a
 * bulk reset and enumeration. The constructor walks the range once and stores the results, so
 * later edits to the document are not reflected. Shading is the exception: it reads and writes a
 * compatibility option of the whole document rather than anything held per field.
 */
namespace RalsaLin.Office.Document
{
    using System;
    using System.Collections.Generic;
    using System.Diagnostics;
    using System.Diagnostics.CodeAnalysis;
    using System.Globalization;
    using System.Linq;
    using RalsaLin.Office.Document.External.Collections;

    /// <summary>
    /// Represents a collection of form field data.
    /// </summary>
    [DebuggerDisplay("Count = {Count}")]
    [DebuggerTypeProxy(typeof(CollectionDebugView))]
    public sealed class FormFieldDataCollection : IEnumerable<FormFieldData>
    {
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private readonly DocumentModel document;
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private readonly List<FormFieldData> items;

        internal FormFieldDataCollection(ContentRange range)
        {
            this.document = range.Start.Container.Document;
            // Built once from the range, so the list is a snapshot taken at construction time.
            this.items =
                new List<FormFieldData>(GetFormFieldsInRange(range));
        }

        [SuppressMessage("Microsoft.Design", "CA1062:Validate arguments of public methods", MessageId = "0",
            Justification = "Already validated by using this method")]
        private static IEnumerable<FormFieldData> GetFormFieldsInRange(ContentRange range)
        {
            // Only elements that are Field instances whose Data is FormFieldData are yielded, in
            // range order; all other elements are skipped.
            foreach (var element in range)
            {
                var field =
                    element as Field;
                if (field != null && field.Data is FormFieldData)
                {
                    yield return
                        (FormFieldData)field.Data;
                }
            }
        }

        /// <summary>
        /// Private, but read by the type's DebuggerDisplay attribute through "Count = {Count}".
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private int Count
        {
            get
            {
                return this.items.Count;
            }
        }

        /// <summary>
        /// Gets or sets a value indicating whether to show shading around form fields in the document or not.
        /// Default value is <c>true</c>.
        /// </summary>
        public bool Shading
        {
            get
            {
                // Applies to every form field in the document, not only those in this collection.
                return this.document.CompatibilityOptions.FormFieldShading;
            }
            set
            {
                this.document.CompatibilityOptions.FormFieldShading =
                    value;
            }
        }

        public FormFieldData this[string name]
        {
            get
            {
                // Find returns the first match in range order, so with duplicate names the later
                // fields are reachable only through Get. Names compare with ordinal,
                // case-sensitive string equality, and a null name is not rejected here: it matches
                // a field whose Name is null.
                var item =
                    this.items.Find(delegate(FormFieldData formData)
                    {
                        return
                            formData.Name == name;
                    });
                if (item != null)
                {
                    return
                        item;
                }
                throw new KeyNotFoundException(string.Format(CultureInfo.InvariantCulture,
                    "The key {0} is not found in the collection.", name));
            }
        }

        /// <summary>
        /// Unlike the indexer, returns every field with the given name, and an empty sequence
        /// instead of an exception when none match.
        /// </summary>
        public IEnumerable<FormFieldData> Get(string name)
        {
            if (name == null)
            {
                throw new ArgumentNullException("name");
            }

            // The Where query is deferred, so it is evaluated against the stored list each time
            // the result is enumerated.
            return
                this.items.Where(delegate(FormFieldData formData)
                {
                    return
                        formData.Name == name;
                });
        }

        /// <summary>
        /// Resets the form fields in the document to its default values.
        /// </summary>
        [SuppressMessage("Microsoft.Naming", "CA1716:IdentifiersShouldNotMatchKeywords", MessageId = "reset",
            Justification = "Resetting the form")]
        public void Reset()
        {
            // Each field's own Reset decides what is cleared.
            foreach (var item in this.items)
            {
                item.Reset();
            }
        }

        public IEnumerator<FormFieldData> GetEnumerator()
        {
            return
                this.items.GetEnumerator();
        }

        [DebuggerStepThrough]
        System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
        {
            return
                this.GetEnumerator();
        }
    }
}
