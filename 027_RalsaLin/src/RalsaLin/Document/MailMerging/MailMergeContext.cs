/*
 * Holds the state of merging one named range against one data source: the record index, flags for
 * what has been merged, and a stack of open nested range start fields. Start and end fields must
 * be pushed and popped in matching pairs. When the outermost nested range closes, it is recorded
 * as a NestedRange along with any value the supplied data source holds under its name.
 */
using System;
using System.Collections.Generic;
using System.Diagnostics;

namespace RalsaLin.Document.MailMerging
{
	public sealed class MailMergeContext
	{
		[DebuggerBrowsable(DebuggerBrowsableState.Never)] private readonly IMailMergeDataSource dataSource;

		[DebuggerBrowsable(DebuggerBrowsableState.Never)] private IList<Field> fieldsToQuote;
		/// <summary>
		/// Open nested range start fields, keyed by range name. The innermost open range is on top.
		/// </summary>
		[DebuggerBrowsable(DebuggerBrowsableState.Never)] private readonly Stack<KeyValuePair<string, Field>> nestedRangeFields = new Stack<KeyValuePair<string, Field>>();
		[DebuggerBrowsable(DebuggerBrowsableState.Never)] private readonly IList<NestedRange> nestedRanges = new List<NestedRange>();
		[DebuggerBrowsable(DebuggerBrowsableState.Never)] private readonly IList<Field> formulaFields = new List<Field>();

		internal MailMergeContext(string rangeName, IMailMergeDataSource dataSource, MailMergeContext parentContext)
		{
			RangeName = rangeName ?? string.Empty;
			this.dataSource = dataSource;
			ParentContext = parentContext;
		}

		public string RangeName { get; }
		public MailMergeContext ParentContext { get; }
		[DebuggerBrowsable(DebuggerBrowsableState.Never)] internal bool InNestedRange => nestedRangeFields.Count > 0;
		/// <summary>
		/// Peek throws when the stack is empty, so check InNestedRange before reading this.
		/// </summary>
		[DebuggerBrowsable(DebuggerBrowsableState.Never)] internal string NestedRangeName => nestedRangeFields.Peek().Key;
		[DebuggerBrowsable(DebuggerBrowsableState.Never)] internal IEnumerable<NestedRange> NestedRanges => nestedRanges;
		[DebuggerBrowsable(DebuggerBrowsableState.Never)] internal IList<Field> FormulaFields => formulaFields;

		public int RecordIndex { get; internal set; }

		public object Record
		{
			get
			{
				// For a MailMergeDataSource, the record is the enumerator's current item. Any
				// other source is returned as the record itself.
				if (dataSource is MailMergeDataSource mailMergeDataSource)
					return mailMergeDataSource.Enumerator.Current;
				return dataSource;
			}
		}

		[DebuggerBrowsable(DebuggerBrowsableState.Never)] internal int MergedRecordIndex { get; set; }
		[DebuggerBrowsable(DebuggerBrowsableState.Never)] internal bool AnyFieldMerged { get; set; }
		[DebuggerBrowsable(DebuggerBrowsableState.Never)] internal bool AnyRecordMerged { get; set; }

		internal bool NextRecordReachedEndOfData { get; set; }

		[DebuggerBrowsable(DebuggerBrowsableState.Never)] internal IList<Field> FieldsToQuote
		{
			get => fieldsToQuote;
			set => fieldsToQuote = value;
		}

		/// <summary>
		/// Builds a dotted path through the parent contexts. Example: a context "Items" at record 2
		/// under a parent "Root" at record 0 gives "Root[0].Items[2]".
		/// </summary>
		public override string ToString() => (ParentContext != null ? ParentContext?.ToString() + "." : string.Empty) + RangeName + "[" + RecordIndex.ToString() + "]";

		internal void PushNestedRange(string nestedRangeName, Field rangeStartField) => nestedRangeFields.Push(new KeyValuePair<string, Field>(nestedRangeName, rangeStartField));

		internal void PopNestedRange(string nestedRangeName, Field rangeEndField) => PopNestedRange(nestedRangeName, rangeEndField, null);

		internal void PopNestedRange(string nestedRangeName, Field rangeEndField, IMailMergeDataSource dataSource)
		{
			// An end field with nothing open has no start field to pair with.
			if (nestedRangeFields.Count == 0)
				throw new InvalidOperationException(Messages.MailMergeMissingRangeStartField(rangeEndField.Info.Name));
			var startField = nestedRangeFields.Pop();
			// Names compare case-insensitively, so "items" closes "Items". On a mismatch the start
			// entry has already been popped before the throw.
			if (string.Compare(nestedRangeName, startField.Key, StringComparison.OrdinalIgnoreCase) != 0)
				throw new InvalidOperationException(Messages.MailMergeInvalidRangeFieldNesting(rangeEndField.Info.Name, startField.Key));
			// Only closing the outermost range adds a NestedRange; inner pairs close without being
			// recorded. The two-argument overload passes a null source, so DataSourceFound is
			// false and DataSource stays null.
			if (nestedRangeFields.Count == 0)
			{
				object nestedDataSource = null;
				nestedRanges.Add(new NestedRange(
					nestedRangeName,
					startField.Value,
					rangeEndField,
					dataSource != null && dataSource.TryGetValue(nestedRangeName, out nestedDataSource),
					nestedDataSource));
			}
		}

		internal void ClearNestedRanges() => nestedRanges.Clear();
	}

	/// <summary>
	/// An outermost nested range: its name, its start and end fields, and whether the data source
	/// returned a value for that name, with that value.
	/// </summary>
	internal readonly struct NestedRange
	{
		public NestedRange(string name, Field start, Field end, bool dataSourceFound, object dataSource)
		{
			Name = name;
			Start = start;
			End = end;
			DataSourceFound = dataSourceFound;
			DataSource = dataSource;
		}
		public string Name { get; }
		public Field Start { get; }
		public Field End { get; }
		public bool DataSourceFound { get; }
		public object DataSource { get; }
	}
}
