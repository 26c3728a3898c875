using System.Collections;
using System.Collections.Generic;
using System.Diagnostics;
using System.Reflection;
using RalsaLin.Collections;
using RalsaLin.Diagnostics;
using RalsaLin.OpenXml;

namespace RalsaLin.Document
{
	/// <summary>
	/// Stores the form fields of a document, along with their values, in a single collection.
	/// </summary>
	[DebuggerDisplay("Count = {Count}")]
	[DebuggerTypeProxy(typeof(CollectionDebugView))]
	public sealed class FormFieldDataCollection : IEnumerable<FormFieldData>
	{
		#region Public members

		/// <summary>
		/// Gets the <see cref="FormFieldData"/> associated with a specified name.
		/// </summary>
		/// <param name="name">The name of the form field data to look for.</param>
		/// <value>An instance of <see cref="FormFieldData"/>.</value>
		public FormFieldData this[string name]
		{
			get { return this.items.Find(formData => formData.Name == name); }
		}

		/// <summary>
		/// Return all form fields data with the specified name.
		/// </summary>
		/// <param name="name">The name of the form field data to look for.</param>
		/// <returns>A <see cref="IEnumerable"/> of <see cref="FormFieldData"/>s.</returns>
		public IEnumerable<FormFieldData> Get(string name)
		{
			// Names need not be unique; the indexer returns only the first match, while this
			// returns every one.
			return this.items.FindAll(formData => formData.Name == name);
		}

		/// <summary>
		/// Resets the value of the all the fields.
		/// </summary>
		public void Reset()
		{
			foreach (FormFieldData formData in this)
				formData.Reset();
		}

		/// <summary>
		/// Returns an enumerator that iterates through the collection.
		/// </summary>
		/// <returns>
		/// A <see cref="IEnumerator{T}"/> that can be used to iterate through the collection.
		/// </returns>
		public IEnumerator<FormFieldData> GetEnumerator()
		{
			return this.items.GetEnumerator();
		}

		/// <summary>
		/// Returns an enumerator that iterates through the collection.
		/// </summary>
		/// <returns>
		/// A <see cref="IEnumerator"/> that can be used to iterate through the collection.
		/// </returns>
		IEnumerator IEnumerable.GetEnumerator()
		{
			return this.GetEnumerator();
		}

		#endregion

		#region Implementation

		/// <summary>
		/// Stores the form field data in itself.
		/// </summary>
		/// <param name="range">The document range to look for all the form fields.</param>
		internal FormFieldDataCollection(ContentRange range)
		{
			this.document = range.Start.Parent.Document;
			this.items.AddRange(FormFieldDataCollection.GetFormFieldsInRange(range));
		}

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		private readonly DocumentModel document;

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		private readonly List<FormFieldData> items = new List<FormFieldData>();

		/// <summary>
		/// Gets the number of items in the collection.
		/// </summary>
		/// <value>The count of the form fields data in the collection.</value>
		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		[Obfuscation(Feature = "renaming")]
		private int Count
		{
			get { return this.items.Count; }
		}

		/// <summary>
		/// Gets or sets the display state of the highlighting of currently selected form fields.
		/// </summary>
		/// <value><c>true</c> to display form field highlighting; otherwise, <c>false</c>.</value>
		public bool Shading
		{
			// The setting belongs to the whole document, so every collection over it shares this
			// value.
			get { return this.document.Settings.FormFieldShading; }
			set { this.document.Settings.FormFieldShading = value; }
		}

		/// <summary>
		/// Gets all form fields in a range of document content.
		/// </summary>
		/// <param name="range">The range of document content to examin.</param>
		/// <returns>All form fields in the specified document range.</returns>
		private static IEnumerable<FormFieldData> GetFormFieldsInRange(ContentRange range)
		{
			// A range starting at the document itself is in range from the first element on;
			// otherwise collection begins only after the start element is met.
			bool inRange = range.Start.Parent.ElementType == ElementType.Document;
			// The start and end parent types are included so their elements show up in the walk
			// and mark the range bounds.
			foreach (Element element in range.Start.Parent.Document.GetChildElements(true, new ElementType[] { range.Start.Parent.ElementType, range.End.Parent.ElementType, ElementType.Field }))
			{
				if (element == range.Start.Parent)
				{
					inRange = true;
					continue;
				}

				// The end element, or leaving the parent that start and end share, stops the walk, so
				// fields after it are excluded.
				if (element == range.End.Parent || (inRange && range.Start.Parent == range.End.Parent && !element.HasAncestor(range.End.Parent)))
					break;

				if (!inRange || element.ElementType != ElementType.Field)
					continue;

				Field field = (Field)element;
				if (!field.IsFormField)
					continue;

				yield return field.FormData;
			}
		}

		#endregion
	}
}
