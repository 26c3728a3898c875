namespace RalsaLin.Document.MailMerging
{
	using System;
	using System.Collections.Generic;
	using System.ComponentModel;
	using System.Diagnostics;
	using System.Globalization;
	using System.IO;
	using System.Linq;
	using RalsaLin.Document.CalculationEngine;
	using RalsaLin.Document.Fields;
	using RalsaLin.Document.Tables;
	using System.Runtime.InteropServices;

	/// <summary>
	/// <para>
	/// Provides methods for merging <see cref="RalsaLin.Document.MailMerging.MailMerge.Execute(System.Object)"/> fields with a specified data,
	/// managing a list of merge fields (<see cref="RalsaLin.Document.MailMerging.MailMerge.GetMergeFieldNames"/>).
	/// </para>
	/// </summary>
	public sealed class MailMerge
	{
		#region Fields

		/// <summary>
		/// Message to use when <see cref="P:RalsaLin.Document.MailMerging.MailMerge.DefaultFormattingCulture" /> property is used.
		/// </summary>
		private const string DefaultFormattingCultureObsoleteMessage = "Use 'RalsaLin.Document.DocumentModel.DefaultCharacterFormat.Language' or 'RalsaLin.Document.Field.CharacterFormat.Language' instead.";

		#endregion Fields

		/// <summary>
		/// Occurs when a merge field is being merged by <see cref="RalsaLin.Document.MailMerging.MailMerge.Execute(System.Object)"/>.
		/// </summary>
		public event EventHandler<FieldMergingEventArgs> FieldMerging;

		/// <summary>
		/// Gets or sets the clearing options.
		/// </summary>
		/// <value>The clearing options.</value>
		public MailMergeClearOptions ClearOptions {
			get;
			set;
		}

		#region Properties

		/// <summary>
		/// Gets <see cref="RalsaLin.Document.DocumentModel"/> with which this <see cref="RalsaLin.Document.MailMerging.MailMerge"/> was created.
		/// </summary>
		/// <value>The document model.</value>
		public DocumentModel Document
		{
			get
			{
				return this.document;
			}
		}

		/// <summary>
		/// The prefix by which the start field of a <see cref="RalsaLin.Document.Field.StartMergeRangeFieldInfo"/> field begins.
		/// The default value is <c>"RangeStart:"</c>.
		/// </summary>
		/// <value>The range start prefix.</value>
		/// <exception cref="System.ArgumentException">value</exception>
		public string RangeStartPrefix
		{
			get
			{
				return this.rangeStartPrefix;
			}
			set
			{
				if (string.IsNullOrEmpty(value))
					throw new ArgumentException(Messages.ItemNullOrEmpty("value"));

				this.rangeStartPrefix = value;
			}
		}

		/// <summary>
		/// The prefix by which the end field of a <see cref="RalsaLin.Document.Field.StartMergeRangeFieldInfo"/> field begins.
		/// The default value is <c>"RangeEnd:"</c>.
		/// </summary>
		/// <value>The range end prefix.</value>
		/// <exception cref="System.ArgumentException">value</exception>
		public string RangeEndPrefix
		{
			get
			{
				return this.rangeEndPrefix;
			}
			set
			{
				if (string.IsNullOrEmpty(value))
					throw new ArgumentException(Messages.ItemNullOrEmpty("value"));

				this.rangeEndPrefix = value;
			}
		}

		/// <summary>
		/// The prefix by which the a <see cref="RalsaLin.Document.Field.SpecialMergeFieldInfo"/> Picture field begins.
		/// The default value is <c>"Picture:"</c>.
		/// </summary>
		/// <value>The picture prefix.</value>
		/// <exception cref="System.ArgumentException">value</exception>
		public string PicturePrefix
		{
			get
			{
				return this.picturePrefix;
			}
			set
			{
				if (string.IsNullOrEmpty(value))
					throw new ArgumentException(Messages.ItemNullOrEmpty("value"));

				this.picturePrefix = value;
			}
		}

		/// <summary>
		/// The base path from which pictures are included in a <see cref="RalsaLin.Document.Field.SpecialMergeFieldInfo"/> Picture field.
		/// The default value is the directory where the document resides.
		/// </summary>
		/// <value>The picture base path.</value>
		public string PictureBasePath
		{
			get
			{
				// With no base path set, the directory of the document's file path is used.
				return this.pictureBasePath ?? Path.GetDirectoryName(this.document.FilePath);
			}
			set
			{
				this.pictureBasePath = value;
			}
		}

		/// <summary>
		/// Gets the <see cref="RalsaLin.Document.MailMerging.FieldMappingDictionary"/> that provides renaming of fields
		/// before they are processed.
		/// </summary>
		public FieldMappingDictionary FieldMappings
		{
			get
			{
				return this.fieldMappings;
			}
		}

		#endregion Properties

		/// <summary>
		/// Initializes a new instance of the <see cref="RalsaLin.Document.MailMerging.MailMerge"/> class.
		/// </summary>
		/// <param name="document">The document that will be scanned for merge fields.</param>
		/// <exception cref="System.ArgumentNullException">document</exception>
		internal MailMerge(DocumentModel document)
		{
			if (document == null)
				throw new ArgumentNullException("document");

			this.document = document;
			this.args = new FieldMergingEventArgs(document);
		}

		#region Obsolete properties

		/// <summary>
		/// Gets or sets the culture with which unformatted values are cast. The default value
		/// is user-interface culture in effect when the <see cref="RalsaLin.Document.MailMerging.MailMerge"/>
		/// object is created.
		/// </summary>
		/// <value>The default formatting culture.</value>
		[Obsolete(DefaultFormattingCultureObsoleteMessage, true)]
		[EditorBrowsable(EditorBrowsableState.Never)]
		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		public CultureInfo DefaultFormattingCulture
		{
			get
			{
				return this.document.DefaultCharacterFormat.Language;
			}
			set
			{
				throw new NotSupportedException(DefaultFormattingCultureObsoleteMessage);
			}
		}

		#endregion Obsolete properties

		/// <summary>
		/// Removes all merge fields from the document.
		/// </summary>
		/// <param name="allRelatedMergeFields"><see cref="RalsaLin.Document.Fields.FieldType.MergeRec"/> and
		/// <see cref="RalsaLin.Document.Fields.FieldType.MergeSeq"/> fields are also removed if this parameter is true.</param>
		public void RemoveMergeFields(bool allRelatedMergeFields)
		{
			RemoveMergeFields(this.document.Sections, allRelatedMergeFields);
		}

		/// <summary>
		/// Removes all merge fields from the specified collection.
		/// </summary>
		/// <param name="collection">The collection from which to remove merge fields.</param>
		/// <param name="allRelatedMergeFields">if set to <c>true</c> also <see cref="RalsaLin.Document.Fields.FieldType.MergeRec"/> and
		/// <see cref="RalsaLin.Document.Fields.FieldType.MergeSeq"/> fields are removed as well.</param>
		private static void RemoveMergeFields(ElementCollection collection, bool allRelatedMergeFields)
		{
			for (int i = 0; i < collection.Count; i++)
			{
				Element element = collection[i];

				switch (element.ElementType)
				{
					case ElementType.Field:
						{
							Field field = (Field)element;

							if (field.FieldType == FieldType.MergeField
								|| (allRelatedMergeFields
								&& (field.FieldType == FieldType.MergeRec
								|| field.FieldType == FieldType.MergeSeq
								|| field.FieldType == FieldType.Next)))
							{
								// Removing the field shifts the next element into slot i, so the
								// index is stepped back to visit it.
								collection.RemoveAt(i);
								i--;
								continue;
							}
							else
							{
								RemoveMergeFields(field.InstructionInlines, allRelatedMergeFields);
								RemoveMergeFields(field.ResultInlines, allRelatedMergeFields);
							}
						}
						break;

					default:
						{
							IContentElement container = element as IContentElement;

							if (container != null)
								foreach (ElementCollection content in container.Content)
									RemoveMergeFields(content, allRelatedMergeFields);
						}
						break;
				}
			}
		}

		/// <summary>
		/// Removes all merge fields as well as <see cref="RalsaLin.Document.Fields.FieldType.MergeRec"/> and
		/// <see cref="RalsaLin.Document.Fields.FieldType.MergeSeq"/> fields from the document.
		/// </summary>
		public void RemoveMergeFields()
		{
			this.RemoveMergeFields(true);
		}

		private static IEnumerable<Field> GetMergeFields(ElementCollection collection)
		{
			foreach (Element element in collection)
			{
				if (element.ElementType == ElementType.Field)
				{
					var field = (Field)element;

					if (field.FieldType == FieldType.MergeField)
					{
						yield return field;
					}
					else
					{
						foreach (Field child in GetMergeFields(field.InstructionInlines))
							yield return child;

						foreach (Field child in GetMergeFields(field.ResultInlines))
							yield return child;
					}
				}
				else
				{
					var container = element as IContentElement;

					if (container != null)
					{
						foreach (ElementCollection content in container.Content)
						{
							foreach (Field child in GetMergeFields(content))
								yield return child;
						}
					}
				}
			}
		}

		/// <summary>
		/// Gets the names of the merge fields recognized currently.
		/// </summary>
		/// <returns>The merge field names.</returns>
		public IEnumerable<string> GetMergeFieldNames()
		{
			foreach (Field field in GetMergeFields(this.document.Sections))
			{
				// Info is cleared again right after each name is read, so enumerating names leaves
				// no cached info behind.
				field.RefreshInfo();
				string fieldName = field.Info.Name;
				yield return fieldName;
				field.ClearInfo();
			}
		}

		/// <summary>
		/// Execute the mail merge using a text-based data-source.
		/// <para>
		/// The data-source can be a <see cref="System.Data.DataSet"/>, <see cref="System.Data.DataTable"/>,
		/// <see cref="System.Data.IDataReader"/>, <see cref="RalsaLin.Document.MailMerging.IMailMergeDataSource"/>,
		/// <see cref="RalsaLin.Document.MailMerging.IMailMergeDataSourceRoot"/>, <see cref="System.Collections.IEnumerable"/>,
		/// <see cref="RalsaLin.Document.MailMerging.MailMergeDataRow"/>, <see cref="System.Drawing.Image"/> or
		/// <see cref="RalsaLin.Document.MailMerging.IMailMergeDataItem"/>.
		/// </para>
		/// </summary>
		/// <param name="dataSource">The data source instance.
		/// <para>
		/// The data source instance can be a <see cref="System.Data.DataSet"/>, <see cref="System.Data.DataTable"/>,
		/// <see cref="System.Data.IDataReader"/>, <see cref="RalsaLin.Document.MailMerging.IMailMergeDataSource"/>,
		/// <see cref="RalsaLin.Document.MailMerging.IMailMergeDataSourceRoot"/>, <see cref="System.Collections.IEnumerable"/>,
		/// <see cref="RalsaLin.Document.MailMerging.MailMergeDataRow"/>, <see cref="System.Drawing.Image"/> or
		/// <see cref="RalsaLin.Document.MailMerging.IMailMergeDataItem"/>.
		/// </para>
		/// </param>
		/// <exception cref="System.ArgumentNullException">dataSource</exception>
		[ComVisible(true)]
		public void Execute(object dataSource)
		{
			this.Execute(dataSource, null, false);
		}

		/// <summary>
		/// Executes the the mail merge using the specified range instance and the name of the range.
		/// </summary>
		/// <param name="dataSource">The data source instance.
		/// <para>
		/// The data source instance can be a <see cref="System.Data.DataSet"/>, <see cref="System.Data.DataTable"/>,
		/// <see cref="System.Data.IDataReader"/>, <see cref="RalsaLin.Document.MailMerging.IMailMergeDataSource"/>,
		/// <see cref="RalsaLin.Document.MailMerging.IMailMergeDataSourceRoot"/>, <see cref="System.Collections.IEnumerable"/>,
		/// <see cref="RalsaLin.Document.MailMerging.MailMergeDataRow"/>, <see cref="System.Drawing.Image"/> or
		/// <see cref="RalsaLin.Document.MailMerging.IMailMergeDataItem"/>.
		/// </para>
		/// </param>
		/// <param name="rangeName">The name of the range.</param>
		[ComVisible(false)]
		public void Execute(object dataSource, string rangeName)
		{
			this.Execute(dataSource, rangeName, true);
		}

		/// <summary>
		/// Executes the the mail merge using the specified range instance and the name of the range.
		/// </summary>
		/// <param name="dataSource">The data source instance.</param>
		/// <param name="rangeName">The name of the range.</param>
		/// <param name="rangeNameExplicit">if set to <c>true</c> the range name specified must be used instead of the range name of the data source.</param>
		private void Execute(object dataSource, string rangeName, bool rangeNameExplicit)
		{
			if (dataSource == null)
				throw new ArgumentNullException("dataSource");

			// If there are no sections, then there can be no merge fields too, so there is nothing to do.
			if (this.document.Sections.Count == 0)
				return;

			IMailMergeDataSource realDataSource = MailMergeDataSource.Create(dataSource);

			string tempRangeName = rangeNameExplicit ? rangeName : realDataSource.Name;
			// A null name from the data source becomes an empty string, which means the whole
			// document.
			rangeName = tempRangeName != null ? tempRangeName : string.Empty;

			// Now find merge fields.
			var range = new ElementCollectionSegment(this.document.Sections, 0, this.document.Sections.Count - 1);
			Field rangeStart = null, rangeEnd = null;

			// Without a named range field pair the whole document is merged; a range name that was
			// asked for but not found is an error.
			if (this.TryGetRangeFields(rangeName, realDataSource, null, ref rangeStart, ref rangeEnd))
			{
				range = this.GetRange(rangeStart, rangeEnd);
			}
			else if (rangeNameExplicit && !string.IsNullOrEmpty(rangeName))
			{
				throw new InvalidOperationException(Messages.MailMergeTopLevelRangeNotFound(rangeName, this.RangeStartPrefix, this.RangeEndPrefix));
			}

			// Now merge.
			MergeRange(realDataSource, range, rangeName, null);

			// Clear 'Field.Info' property of merge fields.
			foreach (Field field in GetMergeFields(this.document.Sections))
				field.ClearInfo();

			// Free resources of field merging event.
			this.args.Reset();
		}

		/// <summary>
		/// Determines whether options in the specified mask enumeration are set.
		/// </summary>
		/// <param name="clearOptions">The mask of options.</param>
		/// <returns><c>true</c> if options are set; otherwise, <c>false</c>.</returns>
		private bool HasClearOptions(MailMergeClearOptions clearOptions)
		{
			// True when any flag in the mask is set, not all of them.
			return (this.ClearOptions & clearOptions) != 0;
		}

		private bool TryGetRangeFields(string rangeName, IMailMergeDataSource dataSource, MailMergeContext parentContext, ref Field rangeStart, ref Field rangeEnd)
		{
			return TryGetRangeFields(this.document.Sections, new MailMergeContext(rangeName, dataSource, parentContext), ref rangeStart, ref rangeEnd);
		}

		private bool TryGetRangeFields(ElementCollection collection, MailMergeContext rangeContext, ref Field rangeStart, ref Field rangeEnd)
		{
			foreach (Element element in collection)
			{
				if (element.ElementType == ElementType.Field)
				{
					Field field = (Field)element;
					if (field.FieldType == FieldType.MergeField)
					{
						field.RefreshInfo();
						bool isStart;
						// Non-range fields give a null name, which the mapping returns as null so
						// they are skipped here.
						string mappedName = this.fieldMappings[this.GetRangeName(field.Info.Name, out isStart)];

						if (mappedName == null)
							continue;

						if (isStart)
						{
							// Only a top-level start or end field with the target name closes the
							// search; same-named fields inside nested ranges are tracked on the
							// nested stack.
							if (!rangeContext.InNestedRange && string.Equals(mappedName, rangeContext.RangeName, StringComparison.OrdinalIgnoreCase))
							{
								rangeStart = field;
							}
							else
							{
								rangeContext.PushNestedRange(mappedName, field);
							}
						}
						else
						{
							if (!rangeContext.InNestedRange && string.Equals(mappedName, rangeContext.RangeName, StringComparison.OrdinalIgnoreCase))
							{
								rangeEnd = field;
							}
							else
							{
								rangeContext.PopNestedRange(mappedName, field);
							}
						}
					}
					else if (this.TryGetRangeFields(field.InstructionInlines, rangeContext, ref rangeStart, ref rangeEnd)
						|| this.TryGetRangeFields(field.ResultInlines, rangeContext, ref rangeStart, ref rangeEnd))
					{
						return true;
					}
				}
				else
				{
					var container = element as IContentElement;
					if (container != null)
					{
						foreach (ElementCollection content in container.Content)
						{
							if (this.TryGetRangeFields(content, rangeContext, ref rangeStart, ref rangeEnd))
								return true;
						}
					}
				}
			}

			// The search is complete only when both fields of the range have been found.
			return rangeStart != null && rangeEnd != null;
		}

		/// <summary>
		/// Gets the name of the range, given the name of a merge field.
		/// </summary>
		/// <param name="mergeFieldName">Name of the merge field.</param>
		/// <param name="isRangeStart">if set to <c>true</c> the merge field is the start field of a range. <c>false</c> if the merge field is the end field of a range.</param>
		/// <returns>The name of the range, or null if the merge field is not a range field.</returns>
		private string GetRangeName(string mergeFieldName, out bool isRangeStart)
		{
			if (mergeFieldName.StartsWith(this.RangeStartPrefix, StringComparison.OrdinalIgnoreCase))
			{
				isRangeStart = true;
				// Matching is case-insensitive and the rest is trimmed, so "rangestart: Orders "
				// gives "Orders".
				return mergeFieldName.Substring(this.RangeStartPrefix.Length).Trim();
			}
			else if (mergeFieldName.StartsWith(this.RangeEndPrefix, StringComparison.OrdinalIgnoreCase))
			{
				isRangeStart = false;
				return mergeFieldName.Substring(this.RangeEndPrefix.Length).Trim();
			}
			else
			{
				isRangeStart = false;
				return null;
			}
		}

		/// <summary>
		/// Assigns the name of the picture in this merge field, if applicable.
		/// </summary>
		/// <param name="mergeFieldName">The merge field name.</param>
		/// <returns>Name of the picture identified in the merge field name.
		/// <para>
		/// Only applicable if the merge field name starts with the <see cref="MailMerge.PicturePrefix"/> string. Otherwise,
		/// null is returned.
		/// </para></returns>
		private string GetPictureName(string mergeFieldName)
		{
			if (mergeFieldName.StartsWith(this.PicturePrefix, StringComparison.OrdinalIgnoreCase))
			{
				return mergeFieldName.Substring(this.PicturePrefix.Length).Trim();
			}

			return null;
		}

		/// <summary>
		/// Assembles the range between the start and end fields for a nested range.
		/// </summary>
		/// <param name="rangeStart">The start field.</param>
		/// <param name="rangeEnd">The end field.</param>
		/// <returns>The range between the specified fields.</returns>
		/// <exception cref="System.InvalidOperationException">A common ancestor could not be found for the
		/// two fields - this indicates that the end field is missing.</exception>
		private ElementCollectionSegment GetRange(Field rangeStart, Field rangeEnd)
		{
			var containers = new Dictionary<ElementCollection, int>();
			Element startElement = rangeStart, endElement = rangeEnd;
			int startIndex = -1, endIndex = -1;
			ElementCollection container = null;

			// Walks up from both fields in turn, noting each parent collection with the child's
			// index; the first collection reached from both sides is the common ancestor.
			while (startElement != null || endElement != null)
			{
				if (TryGetContainer(containers, ref startElement, out container, out startIndex, out endIndex))
					break;

				// The out parameters are swapped so startIndex and endIndex stay in order no
				// matter which walk finds the shared collection.
				if (TryGetContainer(containers, ref endElement, out container, out endIndex, out startIndex))
					break;
			}

			if (container != null)
			{
				ElementCollectionSegment range = new ElementCollectionSegment(container, startIndex, endIndex);

				// If the common ancestor is a cell, look if one level up is a range.
				if (range.Parent.ElementType == ElementType.TableCell && range.Parent.ParentCollection.Count == 1)
				{
					if (IsFirstOrLast(rangeStart, container, true) && IsFirstOrLast(rangeEnd, container, false))
					{
						range = range.Up();
					}
				}

				// If the common ancestor is a table, check if one level up is a range.
				if (range.Parent.ElementType == ElementType.TableRow)
				{
					if (IsFirstOrLast(rangeStart, container, true) && IsFirstOrLast(rangeEnd, container, false))
					{
						range = range.Up();
					}
				}

				// Remove the range fields not needed.
				if (rangeStart.ParentCollection == rangeEnd.ParentCollection)
				{
					rangeStart.ParentCollection.Remove(rangeStart);
					rangeEnd.ParentCollection.Remove(rangeEnd);
				}
				else
				{
					RemoveEmptyParagraphOrRangeField(rangeStart);
					RemoveEmptyParagraphOrRangeField(rangeEnd);
				}

				return range;
			}

			// No shared collection means the fields are not in one tree, usually because the end
			// field is missing.
			throw new InvalidOperationException(Messages.MailMergeCouldNotFindCommonAncestor(
				this.RangeStartPrefix, this.RangeEndPrefix, rangeStart.Info.Name));
		}

		/// <summary>
		/// Determines whether the specified element is first or last in the collection.
		/// </summary>
		/// <param name="element">The element.</param>
		/// <param name="ancestorCollection">The ancestor collection.</param>
		/// <param name="isFirst">if set to <c>true</c> if first element.</param>
		/// <returns>
		/// 	<c>true</c> if the element is first or last in the collection; otherwise, <c>false</c>.
		/// </returns>
		private static bool IsFirstOrLast(Element element, ElementCollection ancestorCollection, bool isFirst)
		{
			while (true)
			{
				var collection = element.ParentCollection;
				if (collection == null)
					return false;

				// Bookmarks are ignored, so a field counts as first or last even with bookmark
				// marks around it.
				if (collection.Count == 0 || GetFirstOrLastSkipBookmarks(collection, isFirst) != element)
					return false;

				if (collection == ancestorCollection)
					return true;

				element = element.Parent;
			}
		}

		/// <summary>
		/// Returns the first or last element in collection, ignoring those bookmarks.
		/// </summary>
		/// <param name="collection">The collection.</param>
		/// <param name="isFirst">if set to <c>true</c> the first element is returned, otherwise the last element is returned.</param>
		/// <returns></returns>
		private static Element GetFirstOrLastSkipBookmarks(ElementCollection collection, bool isFirst)
		{
			if (isFirst)
			{
				// Return first element that is not a bookmark.
				for (int i = 0; i < collection.Count; i++)
				{
					Element element = collection[i];
					ElementType elementType = element.ElementType;

					if (elementType != ElementType.BookmarkStart && elementType != ElementType.BookmarkEnd)
						return element;
				}
			}
			else
			{
				// Return last element that is not a bookmark.
				for (int i = collection.Count - 1; i >= 0; i--)
				{
					Element element = collection[i];
					ElementType elementType = element.ElementType;

					if (elementType != ElementType.BookmarkStart && elementType != ElementType.BookmarkEnd)
						return element;
				}
			}

			// All elements are bookmarks, return null.
			return null;
		}

		private static bool TryGetContainer(IDictionary<ElementCollection, int> containers, ref Element element, out ElementCollection container, out int index, out int otherIndex)
		{
			if (element != null)
			{
				container = element.ParentCollection;

				if (container != null)
				{
					if (containers.TryGetValue(container, out otherIndex))
					{
						index = container.IndexOf(element);
						return true;
					}
					else
					{
						containers.Add(container, container.IndexOf(element));
						element = element.Parent;
					}
				}
				else
				{
					element = null;
				}
			}

			container = null;
			index = otherIndex = -1;
			return false;
		}

		/// <summary>
		/// Removes the range field unless it's the only content of a paragraph.
		/// </summary>
		/// <param name="rangeField">The range field.</param>
		private static void RemoveEmptyParagraphOrRangeField(Field rangeField)
		{
			if (rangeField.ParentCollection.Count == 1 && rangeField.ParentCollection.Parent.ElementType == ElementType.Paragraph)
			{
				rangeField.ParentCollection.Parent.ParentCollection.Remove(rangeField.ParentCollection.Parent);
			}
			else
			{
				rangeField.ParentCollection.Remove(rangeField);
			}
		}

		/// <summary>
		/// Merges a range with data.
		/// </summary>
		/// <param name="dataSource">The data source.</param>
		/// <param name="segment">The range of elements.</param>
		/// <param name="rangeName">Name of the range.</param>
		private bool MergeRange(IMailMergeDataSource dataSource, ElementCollectionSegment segment, string rangeName, MailMergeContext parentContext)
		{
			var rangeContext = new MailMergeContext(rangeName, dataSource, parentContext);
			var contentContext = new ContentElementMergeContext();

			// Clone the range before merging it, so that we can merge the same range more than once.
			var cloned = segment.CloneToArray();

			// Merge each record with the range's clone.
			while (dataSource.MoveNext())
			{
				// The first record reuses the original range; every later record works on a fresh
				// copy of the pristine clone taken before merging.
				if (rangeContext.RecordIndex > 0)
					segment = segment.NextClone(cloned);

				MergeRecord(dataSource, segment, rangeContext, ref contentContext);

				// If the "Next" field moved past the end of data, break out immediately.
				if (rangeContext.NextRecordReachedEndOfData)
				{
					if (rangeContext.AnyFieldMerged)
						rangeContext.AnyRecordMerged = true;

					break;
				}

				// A start field still open after the whole record means its end field was never
				// seen inside this range.
				if (rangeContext.InNestedRange)
				{
					throw new InvalidOperationException(
						Messages.MailMergeRangeEndFieldMissing(this.RangeStartPrefix, this.RangeEndPrefix, rangeContext.NestedRangeName));
				}

				// Now merge nested ranges.
				foreach (NestedRange nested in rangeContext.NestedRanges)
				{
					// So, the nested range does not exist in the data source, and also the end field could not be found... Then remove the range anyway.
					if (!nested.DataSourceFound || nested.DataSource == null)
					{
						if (this.HasClearOptions(MailMergeClearOptions.RemoveEmptyRanges))
							GetNestedSegment(nested, segment, rangeName).Clear();

						continue;
					}

					// Expand each nested range with a data source.
					if (this.MergeRange(MailMergeDataSource.Create(nested.DataSource), GetNestedSegment(nested, segment, rangeName), nested.Name, rangeContext))
						rangeContext.AnyFieldMerged = true;
				}

				// Evaluate all formula fields.
				foreach (Field formulaField in rangeContext.FormulaFields)
					formulaField.Update();

				rangeContext.FormulaFields.Clear();

				// Now check if any field of the record has been merged.
				if (rangeContext.AnyFieldMerged)
				{
					rangeContext.AnyRecordMerged = true;
					rangeContext.MergedRecordIndex++;
				}
				else if (this.HasClearOptions(MailMergeClearOptions.RemoveEmptyRanges))
					segment.Clear();

				// Per-record state is reset so the next record's empty check and nested range list
				// start fresh.
				rangeContext.AnyFieldMerged = false;
				rangeContext.RecordIndex++;
				rangeContext.ClearNestedRanges();
			}

			// With no record merged, RemoveEmptyTables takes precedence over RemoveEmptyRanges
			// when the range is a table's contents, and removes the whole table.
			if (!rangeContext.AnyRecordMerged)
			{
				if (this.HasClearOptions(MailMergeClearOptions.RemoveEmptyTables) && segment.Parent.ElementType == ElementType.Table)
				{
					segment.Up().Clear();
				}
				else if (this.HasClearOptions(MailMergeClearOptions.RemoveEmptyRanges))
				{
					segment.Clear();
				}
			}

			return rangeContext.AnyRecordMerged;
		}

		/// <summary>
		/// Gets the segment between the specified range start and end fields.
		/// </summary>
		/// <param name="nestedRange">The range.</param>
		/// <param name="segment">The parent range.</param>
		/// <param name="rangeName">Name of the parent range.</param>
		/// <returns></returns>
		private ElementCollectionSegment GetNestedSegment(NestedRange nestedRange, ElementCollectionSegment segment, string rangeName)
		{
			var range = this.GetRange(nestedRange.Start, nestedRange.End);
			if (!range.IsUnderneath(segment))
			{
				throw new InvalidOperationException(Messages.MailMergeNestedRangeNotUnderneathParentRange(nestedRange.Name, rangeName));
			}

			return range;
		}

		/// <summary>
		/// Merges a range of elements.
		/// </summary>
		/// <param name="dataSource">The data source.</param>
		/// <param name="segment">The range of elements.</param>
		/// <param name="rangeContext">The range context.</param>
		/// <returns></returns>
		private bool MergeRecord(IMailMergeDataSource dataSource, ElementCollectionSegment segment, MailMergeContext rangeContext, ref ContentElementMergeContext contentContext)
		{
			int i = 0;
			while (i < segment.Count)
			{
				Element element = segment[i];
				switch (element.ElementType)
				{
					case ElementType.Field:
						{
							Field field = (Field)element;

							switch (field.FieldType)
							{
								case FieldType.MergeField:

									if (field.Info == null)
										break;

									bool isStart;
									string fieldName = field.Info.Name;
									string rangeName = this.fieldMappings[this.GetRangeName(fieldName, out isStart)];

									if (rangeName != null)
									{
										contentContext.ContainsAnyRangeMergeField = true;
										if (isStart)
										{
											rangeContext.PushNestedRange(rangeName, field);
										}
										else
										{
											rangeContext.PopNestedRange(rangeName, field, dataSource);
										}
									}
									else
									{
										string pictureName = this.fieldMappings[this.GetPictureName(fieldName)];

										// Is this a Picture field?
										if (pictureName != null)
											fieldName = pictureName;
										else
											fieldName = this.fieldMappings[fieldName];

										object value;
										bool valueFound = dataSource.TryGetValue(fieldName, out value);

										// A picture is resolved only for Picture-prefixed fields
										// whose value exists; otherwise the value is formatted as
										// text.
										if (this.MergeField(field, valueFound, value, segment, rangeContext, ref contentContext, ref i, (pictureName != null && valueFound) ? FieldResolver.ResolvePictureFromField(field, value, this.PictureBasePath, true) : null))
											continue;
									}
									break;

								case FieldType.MergeRec:
									// The record number is 1-based and counts every record that
									// was read, including skipped ones.
									if (this.MergeField(field, true, rangeContext.RecordIndex + 1, segment, rangeContext, ref contentContext, ref i))
										continue;
									break;

								case FieldType.MergeSeq:
									// The sequence number is 1-based and counts only records that
									// merged at least one field.
									if (this.MergeField(field, true, rangeContext.MergedRecordIndex + 1, segment, rangeContext, ref contentContext, ref i))
										continue;
									break;

								case FieldType.MergeBarcode:
									field.RefreshInfo();
									string mergeName = field.Info.Name;
									mergeName = this.fieldMappings[mergeName];
									object barcodeValue;
									bool isValueFound = dataSource.TryGetValue(mergeName, out barcodeValue);

									Field barcodeField = FieldResolver.ResolveDisplayBarcodeFromMergeBarcodeField(field, barcodeValue as string);

									// A barcode field is treated as not found when the barcode
									// could not be resolved, even if the value exists.
									if (this.MergeField(field, isValueFound && barcodeField != null, barcodeValue, segment, rangeContext, ref contentContext, ref i, barcodeField))
										continue;

									break;

								case FieldType.Next:
									// If not inside a nested range.
									if (!rangeContext.InNestedRange)
									{
										// Remove this field.
										segment.RemoveAt(i);

										if (dataSource.MoveNext())
										{
											rangeContext.RecordIndex++;
										}
										else
										{
											rangeContext.NextRecordReachedEndOfData = true;

											// No merge clear options?
											if (this.ClearOptions == 0)
												return true;
										}

										continue;
									}
									break;

								case FieldType.Compare:
								case FieldType.If:
									{
										// The quote list is saved and restored so nested If or
										// Compare fields do not overwrite the list of an enclosing
										// one.
										var prevFieldsToQuote = rangeContext.FieldsToQuote;
										// Only instruction parts that hold a nested field are
										// candidates for quoting.
										rangeContext.FieldsToQuote = field.InstructionInlines.Any(inline => inline.ElementType == ElementType.Field) ? GetInstructionFieldsToQuote(field) : null;

										if (this.MergeRecordIntoField(dataSource, rangeContext, ref contentContext, field))
											return true;

										rangeContext.FieldsToQuote = prevFieldsToQuote;
										field.Update();
									}
									break;

								case FieldType.Formula:
									if (this.MergeRecordIntoField(dataSource, rangeContext, ref contentContext, field))
										return true;

									rangeContext.FormulaFields.Add(field);
									break;

								case FieldType.IncludePicture:
									if (this.MergeRecordIntoField(dataSource, rangeContext, ref contentContext, field))
										return true;

									Picture picture = FieldResolver.ResolvePictureFromIncludePictureField(field, this.PictureBasePath, out fieldName);

									if (picture != null && this.MergeField(field, fieldName != null, fieldName, segment, rangeContext, ref contentContext, ref i, picture))
										continue;

									break;

								default:
									if (this.MergeRecordIntoField(dataSource, rangeContext, ref contentContext, field))
										return true;

									break;
							}
						}
						break;

					default:
						{
							var container = element as IContentElement;

							if (container != null)
							{
								// Paragraphs, rows and tables get their own child context only
								// when their clear option is set, so emptiness is judged per
								// element.
								if ((HasClearOptions(MailMergeClearOptions.RemoveEmptyParagraphs) && element.ElementType == ElementType.Paragraph)
									|| (HasClearOptions(MailMergeClearOptions.RemoveEmptyTableRows) && element.ElementType == ElementType.TableRow)
									|| (HasClearOptions(MailMergeClearOptions.RemoveEmptyTables) && element.ElementType == ElementType.Table))
								{
									var childContentContext = new ContentElementMergeContext();
									bool returnValue = false;
									foreach (ElementCollection content in container.Content)
									{
										if (this.MergeRecord(dataSource, new ElementCollectionSegment(content), rangeContext, ref childContentContext))
										{
											returnValue = true;
											break;
										}
									}

									if (childContentContext.ContainsAnyMergeField)
									{
										contentContext.ContainsAnyMergeField = true;
									}

									if (childContentContext.ContainsAnyRangeMergeField)
									{
										contentContext.ContainsAnyRangeMergeField = true;
									}

									if (childContentContext.AnyFieldMerged)
									{
										contentContext.AnyFieldMerged = true;
									}

									bool batteryConditions = element.GetChildElements(false).All(child =>
										{
											var childField = child as Field;
											return childField != null && childField.FieldType == FieldType.If && string.IsNullOrEmpty(childField.Content.ToString());
										});

									// Removing the container requires merge fields inside it, no
									// range fields, and either nothing merged or every child being
									// an If field with empty content.
									if (childContentContext.ContainsAnyMergeField && !childContentContext.ContainsAnyRangeMergeField && (!childContentContext.AnyFieldMerged || batteryConditions))
									{
										segment.RemoveAt(i);

										if (returnValue)
											return true;

										continue;
									}
									else if (returnValue)
									{
										return true;
									}
								}
								else
								{
									foreach (ElementCollection content in container.Content)
									{
										if (this.MergeRecord(dataSource, new ElementCollectionSegment(content), rangeContext, ref contentContext))
										{
											return true;
										}
									}
								}
							}
						}
						break;
				}

				i++;
			}

			// Nothing was merged into the record.
			return false;
		}

		/// <summary>
		/// Gets the list of field elements in the instruction inlines may need to be wrapped in double quotes.
		/// </summary>
		/// <param name="field">The field.</param>
		/// <returns></returns>
		private List<Field> GetInstructionFieldsToQuote(Field field)
		{
			var list = new List<Field>();
			var resolver = new ConditionalFieldResolver(field);
			List<Inline> instructionInlines1, instructionInlines2, instructionInlines3, instructionInlines4;

			// An instruction that does not parse leaves Info null, and nothing is quoted.
			if (!resolver.CategorizeOtherInstructionInlines(out instructionInlines1, out instructionInlines2, out instructionInlines3, out instructionInlines4))
				return list;

			if (!resolver.Info.Exp1Quoted && resolver.Info.Expression1 == "[other-inline-type]")
			{
				if (instructionInlines1.Count > 0)
				{
					var resultField1 = instructionInlines1[0] as Field;
					if (resultField1 != null)
						list.Add(resultField1);
				}
			}

			if (!resolver.Info.Exp2Quoted && resolver.Info.Expression2 == "[other-inline-type]")
			{
				if (instructionInlines2.Count > 0)
				{
					var resultField2 = instructionInlines2[0] as Field;
					if (resultField2 != null)
						list.Add(resultField2);
				}
			}

			if (field.FieldType == FieldType.If && !resolver.Info.Arg1Quoted && resolver.Info.FieldArgument1 == "[other-inline-type]")
			{
				if (instructionInlines3.Count > 0)
				{
					var resultField3 = instructionInlines3[0] as Field;
					if (resultField3 != null)
						list.Add(resultField3);
				}
			}

			if (field.FieldType == FieldType.If && !resolver.Info.Arg2Quoted && resolver.Info.FieldArgument2 == "[other-inline-type]")
			{
				if (instructionInlines4.Count > 0)
				{
					var resultField4 = instructionInlines4[0] as Field;
					if (resultField4 != null)
						list.Add(resultField4);
				}
			}

			return list;
		}

		private bool MergeRecordIntoField(IMailMergeDataSource dataSource, MailMergeContext rangeContext, ref ContentElementMergeContext contentContext, Field field)
		{
			if (this.MergeRecord(dataSource, new ElementCollectionSegment(field.InstructionInlines), rangeContext, ref contentContext))
				return true;

			if (this.MergeRecord(dataSource, new ElementCollectionSegment(field.ResultInlines), rangeContext, ref contentContext))
				return true;

			return false;
		}

		private static CharacterFormat GetFieldResultFormat(Field field)
		{
			if (field.Info != null && field.Info.PreserveFormatting)
			{
				// When a document is saved in HTML format, Word writes a field in the following way:
				//
				// ["««"][Run backslash][Run '* MERGEFORMAT '][Run "«"][Run field-name][Run "»"]
				//
				// In this so-called inline-other layout, Word always marks the [Run '* MERGEFORMAT '] as "<font size=1></font>"
				// in the HTML which means it has a font size of 8 points. That is not really what the user intended.
				// The user expects the field result to be in the same font style as the one of a natural field,
				// namely ["«"][Run field-name][Run "»"]. That is actually, when more than one run follows
				// after the "«", skip the first run and return the format of the second run.

				bool preserveNextFormat = false;
				foreach (Run run in field.GetChildElements(true, ElementType.Run))
				{
					if (preserveNextFormat)
						return run.CharacterFormat;

					if (run.Text.EndsWith("«", StringComparison.Ordinal))
					{
						preserveNextFormat = true;
					}
					else
					{
						return run.CharacterFormat;
					}
				}
			}
			return field.CharacterFormat;
		}

		/// <summary>
		/// Gets the table cell that contains the field.
		/// </summary>
		/// <param name="field">The field.</param>
		/// <returns></returns>
		private static TableCell GetFieldParentCell(Field field)
		{
			for (Element element = field.Parent; element != null; element = element.Parent)
			{
				TableCell tableCell = element as TableCell;
				if (tableCell != null)
					return tableCell;
			}

			return null;
		}

		/// <summary>
		/// Merges the field.
		/// </summary>
		/// <param name="field">The field.</param>
		/// <param name="value">The value object to display.</param>
		/// <param name="segment">The range.</param>
		/// <param name="rangeContext">The range context.</param>
		/// <param name="i">Index in the range at which the merged field resides.</param>
		private bool MergeField(Field field, bool isValueFound, object value, ElementCollectionSegment segment, MailMergeContext rangeContext, ref ContentElementMergeContext contentContext, ref int i, Inline inline = null)
		{
			// Inside a nested range, fields belong to the nested merge and are left untouched
			// here.
			if (rangeContext.InNestedRange)
				return false;

			if (inline == null)
			{
				var fieldResultFormat = GetFieldResultFormat(field);
				string fieldValue = isValueFound ? FieldInfo.GetFormattedValue(value, field.Info, fieldResultFormat.Language, null) : null;

				// When a field result might be merged into an If field, then to be safe, always wrap values
				// in double quotes when field result users spaces. Otherwise, the If field would produce wrong results.
				if (!string.IsNullOrEmpty(fieldValue)
					&& rangeContext.FieldsToQuote != null
					&& rangeContext.FieldsToQuote.Contains(field)
					&& fieldValue.IndexOfAny(new char[] { ' ', '\t', '\r', '\n', '\u000B', '\u000C', '\u000E' }) > -1)
				{
					if (!fieldValue.StartsWith("\""))
						fieldValue = '\"' + fieldValue;

					if (!fieldValue.EndsWith("\""))
						fieldValue = fieldValue + '\"';
				}

				args.Initalize(field, isValueFound, value, rangeContext, Run.EscapeSpecialCharacters(this.document, fieldValue, fieldResultFormat));
			}
			else
			{
				// A prebuilt inline such as a picture or barcode replaces the field as it is, with
				// no text formatting.
				args.Initalize(field, isValueFound, value, rangeContext, null);
				args.Inlines.Add(inline);
			}

			// Raise field merging event.
			if (this.FieldMerging != null)
				this.FieldMerging(this, args);

			// A specific field has been merged if the field value is found.
			contentContext.ContainsAnyMergeField = true;

			if (args.Cancel)
			{
				if (this.HasClearOptions(MailMergeClearOptions.RemoveUnusedFields))
				{
					segment.RemoveAt(i); // Remove the field from the merged range.
					// Steps back because the caller increments i after a false return, and
					// removing the field shifted the next element into slot i.
					i--;
				}
			}
			else
			{
				// Swaps the field for the event's inlines; i is advanced past them so the new
				// inlines are not merged again.
				segment.ReplaceAt(i, args.Inlines);

				// If field is merged...
				int count = args.Inlines.Count;
				i += count;
				if (count > 0)
				{
					contentContext.AnyFieldMerged = rangeContext.AnyFieldMerged = true;
					return true;
				}
				else
				{
					// Zero inlines means the field was removed, so i is stepped back to offset the
					// caller's increment and land on the element that shifted into its place.
					i--;
				}
			}

			return false;
		}

		#region Obsolete methods

		/// <summary>
		/// Gets or sets the value indicating whether ranges from which no data is available for merging will be removed from the document.
		/// </summary>
		/// <value><c>true</c> if empty ranges removed; otherwise, <c>false</c>.</value>
		[Obsolete("Use 'RalsaLin.Document.MailMerging.MailMerge.ClearOptions' property with 'RalsaLin.Document.MailMerging.MailMergeClearOptions.RemoveEmptyRanges' value instead.")]
		[EditorBrowsable(EditorBrowsableState.Never)]
		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		public bool RemoveEmptyRanges
		{
			get
			{
				return this.HasClearOptions(MailMergeClearOptions.RemoveEmptyRanges);
			}
			set
			{
				this.ClearOptions = value ?
					(this.ClearOptions | MailMergeClearOptions.RemoveEmptyRanges) :
					(this.ClearOptions & ~MailMergeClearOptions.RemoveEmptyRanges);
			}
		}

		/// <summary>
		/// Executes the mail merge with the specified data source for the entire document.
		/// </summary>
		/// <param name="dataSource">The data source instance.</param>
		/// <exception cref="System.ArgumentNullException">dataSource</exception>
		[Obsolete("Use 'RalsaLin.Document.MailMerging.MailMerge.Execute(System.Object)' method instead.")]
		[EditorBrowsable(EditorBrowsableState.Never)]
		public void ExecuteRange(object dataSource)
		{
			this.Execute(dataSource);
		}

		/// <summary>
		/// Executes the mail merge with the specified data source and range name.
		/// </summary>
		/// <param name="rangeName">The name of the range (RalsaLin.Document.Field.StartMergeRange field) to be merged.</param>
		/// <param name="dataSource">The data source instance.</param>
		/// <exception cref="System.ArgumentNullException">dataSource</exception>
		[Obsolete("Use 'RalsaLin.Document.MailMerging.MailMerge.Execute(System.Object, System.String)' method instead.")]
		[EditorBrowsable(EditorBrowsableState.Never)]
		public void ExecuteRange(string rangeName, object dataSource)
		{
			this.Execute(dataSource, rangeName);
		}

		#endregion Obsolete methods

		/// <summary>
		/// Prefix by which the start field of a range begins.
		/// </summary>
		private string rangeStartPrefix = "RangeStart:";

		/// <summary>
		/// Prefix by which the end field of a range begins.
		/// </summary>
		private string rangeEndPrefix = "RangeEnd:";

		/// <summary>
		/// By which the special <see cref="FieldType.MergeField"/> begins.
		/// </summary>
		private string picturePrefix = "Picture:";

		/// <summary>
		/// Base path for picture inclusion.
		/// </summary>
		private string pictureBasePath;

		private readonly FieldMappingDictionary fieldMappings = new FieldMappingDictionary();

		private readonly DocumentModel document;

		private readonly FieldMergingEventArgs args;

		private DocumentExpressionContext context;

		internal struct ContentElementMergeContext
		{
			public bool ContainsAnyMergeField;
			public bool ContainsAnyRangeMergeField;
			public bool AnyFieldMerged;
		}
	}
}
