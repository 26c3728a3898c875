/*
 * Runs a mail merge over a document model. Merge fields are found depth-first in the element tree,
 * resolved against an IMailMergeDataSource (the object itself or a default adapter for it),
 * adjusted by FieldMappings and the FieldMerging event, and replaced in place. Execute hands
 * either the whole body or the elements between a named range's fields to MergeRange, which merges
 * the current record and, from the first record, any further ones when no range fields are
 * present. MergeRecord tracks range fields on a MergeRangeContext stack and recurses into
 * MergeRange as each outermost nested range closes.
 */
using System;
using System.Collections;
using System.Collections.Generic;
using System.ComponentModel;
using System.Diagnostics;
using System.Diagnostics.CodeAnalysis;
using System.Globalization;
using System.Linq;
using System.Reflection;
using System.Runtime.InteropServices;
using System.Text.RegularExpressions;
using RalsaLin.Office.Document.Field;
using RalsaLin.Office.Document.Utility;

namespace RalsaLin.Office.Document.MailMerging
{
	[SuppressMessage("Microsoft.Usage", "CA2238:ImplementSerializationMethodsCorrectly",
		Justification = "Not intended to be serialized.")]
	public sealed class MailMerge
	{
		private static readonly Regex wordRegex = new Regex(@"\w+",
			RegexOptions.Compiled | RegexOptions.CultureInvariant);

		private readonly DocumentModel document;
		/// <summary>
		/// A single instance is reinitialized through Init for every field and passed to each
		/// FieldMerging handler, so a handler that keeps it sees it overwritten by the next field.
		/// </summary>
		private readonly FieldMergingEventArgs args;
		private readonly FieldMappingDictionary fieldMappings;
		private string rangeStartPrefix;
		private string rangeEndPrefix;
		private EventHandler<FieldMergingEventArgs> fieldMerging;
		private MailMergeClearOptions clearOptions;

		public event EventHandler<FieldMergingEventArgs> FieldMerging {
			add => fieldMerging += value;
			remove => fieldMerging -= value;
		}

		public MailMergeClearOptions ClearOptions {
			get => clearOptions;
			set => clearOptions = value;
		}

		[Obsolete("Use 'RalsaLin.Office.Document.MailMerging.MailMerge.ClearOptions' property with 'RalsaLin.Office.Document.MailMerging.MailMergeClearOptions.RemoveEmptyRanges' value instead.")]
		[DebuggerBrowsable(DebuggerBrowsableState.Never), EditorBrowsable(EditorBrowsableState.Never)]
		public bool RemoveEmptyRanges {
			get => HasClearOptions(MailMergeClearOptions.RemoveEmptyRanges);
			set => ClearOptions = value ? clearOptions | MailMergeClearOptions.RemoveEmptyRanges : clearOptions & ~MailMergeClearOptions.RemoveEmptyRanges;
		}

		internal MailMerge(DocumentModel document)
		{
			this.document = document ?? throw new ArgumentNullException(nameof(document));
			args = new FieldMergingEventArgs();
			rangeStartPrefix = string.Empty;
			fieldMappings = new FieldMappingDictionary(document ?? throw new ArgumentNullException(nameof(document)));
		}

		public DocumentModel Document => document;

		public string RangeStartPrefix {
			get => rangeStartPrefix;
			// Null is stored as empty so StartsWithOrdinal never gets null; an empty prefix
			// matches every name and leaves it unchanged.
			set => rangeStartPrefix = value ?? string.Empty;
		}

		public string RangeEndPrefix {
			get => rangeEndPrefix;
			set => rangeEndPrefix = value ?? string.Empty;
		}

		public FieldMappingDictionary FieldMappings => fieldMappings;

		[Obsolete("Use 'RalsaLin.Office.Document.DocumentModel.DefaultCharacterFormat.Language' or 'RalsaLin.Office.Document.Field.CharacterFormat.Language' instead.", true), DebuggerBrowsable(DebuggerBrowsableState.Never), EditorBrowsable(EditorBrowsableState.Never)]
		public CultureInfo DefaultFormattingCulture {
			get => null;
			set { }
		}

		public void RemoveMergeFields(bool allRelatedMergeFields)
		{
			RemoveMergeFields(document.Children, allRelatedMergeFields);
		}

		public void RemoveMergeFields()
		{
			RemoveMergeFields(document.Children, false);
		}

		/// <summary>
		/// Yields merge, range start and range end fields in document order, descending into child
		/// collections. It is lazy, so callers that replace or remove fields take a ToArray
		/// snapshot first.
		/// </summary>
		private static IEnumerable<Field.Field> GetMergeFields(ElementCollection collection)
		{
			for (var i = 0; i < collection.Count; i++) {
				if (!(collection[i] is IContentElement element))
					continue;

				if (element is ElementCollection elements) {
					foreach (var field in GetMergeFields(elements))
						yield return field;

					continue;
				}
				if (!(element is Field.Field fieldElement))
					continue;

				var type = fieldElement.Type;
				if (type == FieldType.MergeField || type == FieldType.MergeRangeStart || type == FieldType.MergeRangeEnd)
					yield return fieldElement;
			}
		}

		/// <summary>
		/// Yields one name per MergeField occurrence, so a repeated name appears repeatedly; fields
		/// whose syntax MergeFieldInfo cannot read are traced as errors and left out.
		/// </summary>
		public IEnumerable<string> GetMergeFieldNames()
		{
			foreach (var field in GetMergeFields(document.Children)) {
				if (field.Type != FieldType.MergeField)
					continue;

				var info = MergeFieldInfo.GetInfo(field);
				if (info == null) {
					Trace.TraceError("Incorrect merge field syntax '{0}'.", field.InsertText.Trim());
					continue;
				}

				yield return info.Name;
			}
		}

		#region Execute
		[ComVisible(true)]
		public void Execute(object dataSource)
		{
			Execute(dataSource, null, false);
		}

		[ComVisible(false)]
		public void Execute(object dataSource, string rangeName)
		{
			if (rangeName == null)
				throw new ArgumentNullException(nameof(rangeName));

			Execute(dataSource, rangeName, true);
		}

		/// <summary>
		/// A null rangeName merges the whole body; otherwise the named range must be found or an
		/// ArgumentException follows. Unused fields are removed only after a merge that reported a
		/// merged record, since a false result returns early.
		/// </summary>
		private void Execute(object dataSource, string rangeName, bool rangeNameExplicit)
		{
			if (dataSource == null)
				throw new ArgumentNullException(nameof(dataSource));

			if (!(dataSource is IMailMergeDataSource mailMergeDataSource) && !Adapters.TryGetDefaultAdapter(dataSource, out mailMergeDataSource))
				throw new NotSupportedException("No default adapter found.");

			Field.Field rangeStart = null;
			Field.Field rangeEnd = null;
			if (rangeName == null) {
				if (!MergeRange(mailMergeDataSource, document.Children, rangeName))
					return;
			} else if (TryGetRangeFields(rangeName, ref rangeStart, ref rangeEnd)) {
				if (!MergeRange(mailMergeDataSource, GetRange(rangeStart, rangeEnd), rangeName))
					return;
			} else {
				if (rangeNameExplicit)
					throw new ArgumentException("Unknown merge range.", nameof(rangeName));

				return;
			}

			if (HasClearOptions(MailMergeClearOptions.RemoveUnusedFields))
				RemoveMergeFields(false);
		}

		[Obsolete("Use 'RalsaLin.Office.Document.MailMerging.MailMerge.Execute(System.Object)' method instead.")]
		[EditorBrowsable(EditorBrowsableState.Never)]
		public void ExecuteRange(object dataSource)
		{
			Execute(dataSource);
		}

		[Obsolete("Use 'RalsaLin.Office.Document.MailMerging.MailMerge.Execute(System.Object, System.String)' method instead.")]
		[EditorBrowsable(EditorBrowsableState.Never)]
		public void ExecuteRange(string rangeName, object dataSource)
		{
			Execute(dataSource, rangeName);
		}

		private bool HasClearOptions(MailMergeClearOptions clearOptions)
		{
			// True when any bit of the given mask is set, so a combined mask does not require all
			// of its flags.
			return (this.clearOptions & clearOptions) != 0;
		}
		#endregion

		#region Range merging
		private bool TryGetRangeFields(string rangeName, ref Field.Field rangeStart, ref Field.Field rangeEnd)
		{
			rangeStart = null;
			rangeEnd = null;
			return TryGetRangeFields(document.Children, new MergeRangeContext(rangeName), ref rangeStart, ref rangeEnd);
		}

		private string GetRangeName(string mergeFieldName, out bool isRangeStart)
		{
			// With prefix "TableStart:", "TableStart:Orders" gives "Orders" and isRangeStart true;
			// "TableStart:" alone is not longer than the prefix, so it is returned whole with
			// isRangeStart false.
			isRangeStart = mergeFieldName.StartsWithOrdinal(rangeStartPrefix) && mergeFieldName.Length > rangeStartPrefix.Length;
			return isRangeStart ? mergeFieldName.Substring(rangeStartPrefix.Length) : mergeFieldName;
		}

		private ElementCollectionSegment GetRange(Field.Field rangeStart, Field.Field rangeEnd)
		{
			// Takes the elements strictly between the two fields' parents within the start field's
			// grandparent: parents at indices 2 and 6 give start 3 and count 6 - 3 = 3, so indices
			// 3 to 5. Both parents must be siblings in that collection.
			return new ElementCollectionSegment(rangeStart.Parent.Parent, rangeStart.Parent.ChildIndex + 1, rangeEnd.Parent.ChildIndex - (rangeStart.Parent.ChildIndex + 1));
		}

		/// <summary>
		/// Follows first or last children down through collections and inlines to a leaf, then
		/// checks that the leaf sits directly in ancestorCollection.
		/// </summary>
		private static bool IsFirstOrLast(Element element, ElementCollection ancestorCollection, bool isFirst)
		{
			switch (element) {
				case ElementCollection blocks:
					return IsFirstOrLast(isFirst ? blocks.FirstOrDefault() : blocks.LastOrDefault(), ancestorCollection, isFirst);
				case Inline inline:
					return IsFirstOrLast(isFirst ? inline.Children.FirstOrDefault() : inline.Children.LastOrDefault(), ancestorCollection, isFirst);
				default:
					return element.Parent == ancestorCollection;
			}
		}

		private bool MergeRange(IMailMergeDataSource dataSource, ElementCollectionSegment segment, string rangeName)
		{
			if (segment.IsEmpty)
				return false;

			var rangeContext = new MergeRangeContext(rangeName);
			var contentContext = new ContentElementMergeContext();
			var recordMerged = MergeRecord(dataSource, segment, rangeContext, ref contentContext);
			// Counts as merged if this record produced a field, the source was already past its
			// first record, or a nested range merged a record.
			var anyRecordMerged = recordMerged || dataSource.RecordIndex > 0 || rangeContext.AnyRecordMerged;
			// Later records are merged here only from the first record and only when the segment
			// had no range fields; nested ranges are merged through the recursive MergeRange calls
			// instead.
			if (dataSource.RecordIndex == 0 && !contentContext.ContainsAnyRangeMergeField) {
				while (dataSource.MoveNext()) {
					MergeRecord(dataSource, segment, rangeContext, ref contentContext);
					anyRecordMerged = true;
				}
			}

			if (rangeContext.InNestedRange)
				throw new InvalidOperationException("Missing range end field.");

			if (!contentContext.ContainsAnyRangeMergeField || contentContext.AnyFieldMerged || contentContext.ContainsAnyMergeField && !anyRecordMerged) {
				foreach (var field in (from f in GetMergeFields(segment)
									   where f.Type == FieldType.MergeRangeStart || f.Type == FieldType.MergeRangeEnd
									   select f).ToArray())
					RemoveEmptyParagraphOrRangeField(field);
			}

			return anyRecordMerged;
		}

		private ElementCollectionSegment GetNestedSegment(NestedRange nestedRange, ElementCollectionSegment segment, string rangeName)
		{
			if (nestedRange.End != null)
				return GetRange(nestedRange.Start, nestedRange.End);

			throw new InvalidOperationException("Missing range end field.");
		}

		private bool MergeRecord(IMailMergeDataSource dataSource, ElementCollectionSegment segment, MergeRangeContext rangeContext, ref ContentElementMergeContext contentContext)
		{
			// Plain merge fields inside an open nested range are left to the recursive MergeRange
			// call on that range rather than merged by the outer record.
			foreach (var mergeField in GetMergeFields(segment).ToArray()) {
				switch (mergeField) {
					case Field.Field field:
						switch (field.Type) {
							case FieldType.MergeField:
								if (!rangeContext.InNestedRange)
									MergeRecordIntoField(dataSource, rangeContext, ref contentContext, field);
								break;
							case FieldType.MergeRangeStart: {
									// The range name is the text after MergeFieldPrefix up to the
									// first value end character, with RangeStartPrefix removed
									// when present.
									var name = GetRangeName(field.InsertText.SubstringBetween(MergeField.MergeFieldPrefix, field.InsertText.IndexOfAny(Symbols.ValueEndChars, MergeField.MergeFieldPrefix.Length), false, false), out _);
									rangeContext.PushNestedRange(name, field);
									contentContext.ContainsAnyRangeMergeField = true;
									break;
								}
							case FieldType.MergeRangeEnd: {
									if (!rangeContext.InNestedRange)
										break;

									var name = GetRangeName(field.InsertText.SubstringBetween(MergeField.MergeFieldPrefix, field.InsertText.IndexOfAny(Symbols.ValueEndChars, MergeField.MergeFieldPrefix.Length), false, false), out _);
									var nestedRangeName = rangeContext.NestedRangeName;
									// An empty end name closes the innermost open range; a
									// non-empty one must match its start name exactly, compared
									// ordinally.
									if (name.Length > 0 && !nestedRangeName.EqualsOrdinal(name))
										throw new InvalidOperationException($"The range end '{name}' doesn't matches the range start '{nestedRangeName}'.");

									rangeContext.PopNestedRange(nestedRangeName, field);
									if (rangeContext.InNestedRange)
										break;

									// The outermost range is the last one PopNestedRange recorded,
									// because it closes after every range nested within it.
									var nestedRange = rangeContext.NestedRanges.Last();
									if (MergeRange(dataSource, GetNestedSegment(nestedRange, segment, nestedRangeName), nestedRangeName))
										rangeContext.AnyRecordMerged = true;

									contentContext.AnyFieldMerged |= rangeContext.AnyFieldMerged;
									rangeContext.ClearNestedRanges();
									break;
								}
						}
						break;
				}
			}

			if (rangeContext.InNestedRange)
				return true;

			contentContext.AnyFieldMerged |= rangeContext.AnyFieldMerged;
			if (rangeContext.AnyFieldMerged)
				rangeContext.MergedRecordIndex = dataSource.RecordIndex;

			return rangeContext.AnyFieldMerged;
		}

		/// <summary>
		/// Marks the content as holding a merge field, and a range field when inside a nested
		/// range. Returns false for unreadable syntax or when a handler asks to skip, leaving the
		/// field in place.
		/// </summary>
		private bool MergeRecordIntoField(IMailMergeDataSource dataSource, MergeRangeContext rangeContext, ref ContentElementMergeContext contentContext, Field.Field field)
		{
			contentContext.ContainsAnyMergeField = true;
			contentContext.ContainsAnyRangeMergeField |= rangeContext.InNestedRange;

			var info = MergeFieldInfo.GetInfo(field);
			if (info == null) {
				Trace.TraceError("Incorrect merge field syntax '{0}'.", field.InsertText.Trim());
				return false;
			}

			rangeContext.AnyFieldMerged = true;
			rangeContext.MergedRecordIndex = dataSource.RecordIndex;

			var name = info.Name;
			if (name.StartsWithOrdinal(rangeStartPrefix))
				name = name.Substring(rangeStartPrefix.Length);
			// A mapping for the name supplies the value in place of the data source; an unmatched
			// name yields UnknownField.Value, which makes isValueFound false.
			var value = fieldMappings.TryGetValue(name, out var fieldMapping) ? fieldMapping.CreateValue(name, dataSource) : dataSource.GetValue(name);
			var isValueFound = value != UnknownField.Value;
			args.Init(name, value, isValueFound, null, info.Culture ?? CultureInfo.CurrentCulture);
			fieldMerging?.Invoke(this, args);
			if (args.Action == FieldAction.Skip)
				return false;

			// Read back from args so a FieldMerging handler can replace the value before it is
			// written.
			value = args.RawValue;
			// A mapping with value resolvers can produce a whole element, which then replaces the
			// field instead of a formatted value.
			var element = fieldMappings.HasMappedValueResolvers && fieldMappings.TryGetValue(name, out fieldMapping)
				? fieldMapping.CreateElement(name, dataSource) : null;

			if (element != null)
				document.Replace(field, element);
			else if (value is DateTime || value is DateTimeOffset || value is TimeSpan)
				field.ReplaceBy(value, info.Format ?? "g", info.Culture ?? CultureInfo.CurrentCulture);
			else
				field.ReplaceBy(value, info.Format, info.Culture);

			return true;
		}

		/// <summary>
		/// Uses MergingOptions.DefaultValue when no value was found, then applies the field's
		/// character case with culture-specific casing when a culture is given: FirstUpper turns
		/// "smith" into "Smith", and Title capitalizes each wordRegex match, so "mary-ann lee"
		/// becomes "Mary-Ann Lee".
		/// </summary>
		private static string GetFormattedValue(bool isValueFound, object value, MergeFieldInfo info, CultureInfo culture)
		{
			var str = isValueFound ? value.ToStringOrDefault() : MergingOptions.DefaultValue;
			switch (info.CharacterCase) {
				case TextCase.Lower:
					return culture != null ? str.ToLower(culture) : str.ToLower();
				case TextCase.Upper:
					return culture != null ? str.ToUpper(culture) : str.ToUpper();
				case TextCase.FirstUpper:
					return str.Length == 0
						? str
						: (culture != null ? char.ToUpper(str[0], culture) : char.ToUpper(str[0])) + str.Substring(1);
				case TextCase.Title:
					return wordRegex.Replace(str, match => {
						var value = match.Value;
						return value.Length == 0
							? match.Value
							: (culture != null ? char.ToUpper(value[0], culture) : char.ToUpper(value[0])) + (value.Length > 1 ? value.Substring(1) : null);
					});
				default:
					return str;
			}
		}
		#endregion

		/// <summary>
		/// Nesting state of one MergeRange call. The stack's bottom entry holds this range's name
		/// with a null field, so InNestedRange means more than one entry; closed nested ranges
		/// collect in nestedRanges until cleared.
		/// </summary>
		private sealed class MergeRangeContext
		{
			private readonly string rangeName;
			private readonly Stack<KeyValuePair<string, Field.Field>> nestedRangeFields;
			private readonly IList<NestedRange> nestedRanges;

			private int recordIndex;
			private int mergedRecordIndex;
			private bool anyFieldMerged;
			private bool anyRecordMerged;

			public MergeRangeContext(string rangeName)
			{
				this.rangeName = rangeName;
				nestedRanges = new List<NestedRange>();
				nestedRangeFields = new Stack<KeyValuePair<string, Field.Field>>();
				nestedRangeFields.Push(new KeyValuePair<string, Field.Field>(rangeName, null));
			}

			public string RangeName => rangeName;

			public bool InNestedRange => nestedRangeFields != null && nestedRangeFields.Count > 1;

			public string NestedRangeName => nestedRangeFields.Peek().Key;

			public IEnumerable<NestedRange> NestedRanges => nestedRanges;

			public int RecordIndex {
				get => recordIndex;
				set => recordIndex = value;
			}

			public int MergedRecordIndex {
				get => mergedRecordIndex;
				set => mergedRecordIndex = value;
			}

			public bool AnyFieldMerged {
				// Also true while MergedRecordIndex equals RecordIndex, which holds for a new
				// context since both start at zero and MergeRecord and MergeRecordIntoField assign
				// only MergedRecordIndex.
				get => anyFieldMerged || mergedRecordIndex == recordIndex;
				set => anyFieldMerged = value;
			}

			public bool AnyRecordMerged {
				get => anyRecordMerged;
				set => anyRecordMerged = value;
			}

			public void PushNestedRange(string nestedRangeName, Field.Field rangeStartField)
			{
				nestedRangeFields.Push(new KeyValuePair<string, Field.Field>(nestedRangeName, rangeStartField));
			}

			public void PopNestedRange(string nestedRangeName, Field.Field rangeEndField)
			{
				// Popping the bottom entry, whose field is null, puts it back carrying the end
				// field, so the stack never empties; any other entry becomes a closed NestedRange.
				var rangeStartField = nestedRangeFields.Pop().Value;
				if (rangeStartField == null)
					nestedRangeFields.Push(new KeyValuePair<string, Field.Field>(nestedRangeName, rangeEndField));
				else
					nestedRanges.Add(new NestedRange(nestedRangeName, rangeStartField, rangeEndField, false, null));
			}

			/// <summary>
			/// Closes the latest open range with this name. At the first record it advances the
			/// outer source; later it steps the stored source back one and retries MoveNext,
			/// falling back to advancing the outer source.
			/// </summary>
			public void PopNestedRange(string nestedRangeName, Field.Field rangeEndField, IMailMergeDataSource dataSource)
			{
				for (var i = nestedRanges.Count - 1; i >= 0; i--) {
					var nestedRange = nestedRanges[i];
					if (!nestedRange.Name.EqualsOrdinal(nestedRangeName) || nestedRange.End != null)
						continue;

					if (dataSource.RecordIndex == 0) {
						nestedRanges[i] = new NestedRange(nestedRangeName, nestedRange.Start, rangeEndField, dataSource.MoveNext(), dataSource);
						return;
					}

					var dataSourceFound = false;
					var nestedDataSource = nestedRange.DataSource as IMailMergeDataSource;
					if (nestedDataSource != null) {
						nestedDataSource.RecordIndex--;
						if (nestedDataSource.MoveNext())
							dataSourceFound = true;
						else {
							dataSourceFound = dataSource.MoveNext();
							nestedDataSource = dataSource;
						}
					}

					nestedRanges[i] = new NestedRange(nestedRangeName, nestedRange.Start, rangeEndField, dataSourceFound, nestedDataSource);
					return;
				}
			}

			public void ClearNestedRanges()
			{
				nestedRanges.Clear();
			}
		}

		/// <summary>
		/// Immutable record of one nested range: name, start and end fields, and optionally a
		/// source and whether it found a record.
		/// </summary>
		private struct NestedRange
		{
			private readonly string name;
			private readonly Field.Field start;
			private readonly Field.Field end;
			private readonly bool dataSourceFound;
			private readonly object dataSource;

			public NestedRange(string name, Field.Field start, Field.Field end, bool dataSourceFound, object dataSource)
			{
				this.name = name;
				this.start = start;
				this.end = end;
				this.dataSourceFound = dataSourceFound;
				this.dataSource = dataSource;
			}

			public string Name => name;

			public Field.Field Start => start;

			public Field.Field End => end;

			public bool DataSourceFound => dataSourceFound;

			public object DataSource => dataSource;
		}

		/// <summary>
		/// A struct passed by ref through MergeRange, MergeRecord and MergeRecordIntoField so they
		/// all update the same flags for one segment.
		/// </summary>
		private struct ContentElementMergeContext
		{
			public bool ContainsAnyMergeField;
			public bool ContainsAnyRangeMergeField;
			public bool AnyFieldMerged;
		}
	}
}
