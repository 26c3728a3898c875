/*
 * Turns arbitrary objects into an IMailMergeDataSource: Create wraps a value as an enumerator of
 * records, MoveNext advances it, and TryGetValue looks up a named value in the current record.
 * Lookups go to a ValueProvider chosen by the record's runtime type, covering data rows, data
 * records, key/value and dictionary entries, type descriptors, and plain objects via reflection. A
 * provider is reused for as long as each new record is still compatible with it. When a provider's
 * own lookup fails, it falls back to a parent provider, then to dotted paths, then to names ending
 * in a bracketed index.
 */
using System;
using System.Collections;
using System.Collections.Generic;
using System.ComponentModel;
using System.Data;
using System.Globalization;
using System.Linq;
using System.Reflection;
using System.Text.RegularExpressions;

namespace RalsaLin.Document.MailMerging
{
	internal sealed class MailMergeDataSource : IMailMergeDataSource
	{
		private static readonly IEnumerable EmptySequence = new object[] { };

		/// <summary>
		/// Exposes an IDataReader as an enumerator whose current item is always the reader itself,
		/// so each Read moves it to the next row. Reset does nothing, so the reader can be walked
		/// only once.
		/// </summary>
		private sealed class DataReaderEnumerator : IEnumerator
		{
			private readonly IDataReader dataReader;

			public DataReaderEnumerator(IDataReader dataReader) => this.dataReader = dataReader;

			public object Current => dataReader;

			public bool MoveNext() => dataReader.Read();

			public void Reset()
			{
			}
		}

		private bool enumerationFinished;
		public IEnumerator Enumerator { get; }

		/// <summary>
		/// The first matching case wins. Key/value sequences, single string pairs, dictionary-entry
		/// sequences and dictionaries each become one record. DataTable and IDataReader yield their
		/// rows. Any other IEnumerable yields its elements, and any other object is one record.
		/// Null yields no records.
		/// </summary>
		public static IMailMergeDataSource Create(object dataSource)
		{
			switch (dataSource)
			{
				case null:
					return new MailMergeDataSource(GetDataSourceName(dataSource), EmptySequence.GetEnumerator());
				case IMailMergeDataSource mailMergeDataSourceObj:
					return mailMergeDataSourceObj;
				case IEnumerable<KeyValuePair<string, object>> namedValueSequenceObj:
					return new MailMergeDataSource(GetDataSourceName(dataSource), new[] { namedValueSequenceObj }.GetEnumerator());
				case IEnumerable<KeyValuePair<string, string>> namedStringValueSequenceObj:
					return new MailMergeDataSource(GetDataSourceName(dataSource), new[] { namedStringValueSequenceObj.Select(pair => new KeyValuePair<string, object>(pair.Key, pair.Value)) }.GetEnumerator());
				case KeyValuePair<string, string> namedStringValueObj:
					return new MailMergeDataSource(GetDataSourceName(dataSource), new[] { new KeyValuePair<string, object>(namedStringValueObj.Key, namedStringValueObj.Value) }.GetEnumerator());
				case IEnumerable<DictionaryEntry> dictionaryEntrySequenceObj:
					return new MailMergeDataSource(GetDataSourceName(dataSource), new[] { dictionaryEntrySequenceObj }.GetEnumerator());
				// This test comes before the general IEnumerable case, so a dictionary is merged
				// as one record instead of a sequence of its entries.
				case IEnumerable objects when objects.GetEnumerator() is IDictionaryEnumerator:
					return new MailMergeDataSource(GetDataSourceName(dataSource), new[] { objects }.GetEnumerator());
				case DataTable dataTable:
					return new MailMergeDataSource(dataTable.TableName, dataTable.Rows.GetEnumerator());
				case IDataReader dataReaderObj:
					// A reader without a schema table gets a null name, which the constructor
					// turns into an empty Name.
					return new MailMergeDataSource(dataReaderObj.GetSchemaTable()?.TableName, new DataReaderEnumerator(dataReaderObj));
				case IEnumerable enumerable:
					return new MailMergeDataSource(GetDataSourceName(dataSource), enumerable.GetEnumerator());
				default:
					return new MailMergeDataSource(GetDataSourceName(dataSource), new[] { dataSource }.GetEnumerator());
			}
		}

		/// <summary>
		/// Only typed lists and data sets supply a name. Every other input, including null, gets
		/// null here.
		/// </summary>
		private static string GetDataSourceName(object dataSource)
		{
			switch (dataSource)
			{
				case ITypedList typedList:
					return typedList.GetListName(null);
				case DataSet dataSet:
					return dataSet.DataSetName;
				default:
					return null;
			}
		}

		/// <summary>
		/// Starts as the Null provider. It serves only null items, so every lookup fails until
		/// MoveNext has succeeded.
		/// </summary>
		private ValueProvider valueProvider = ValueProvider.Null;

		private MailMergeDataSource(string name, IEnumerator enumerator)
		{
			Name = name ?? string.Empty;
			Enumerator = enumerator ?? EmptySequence.GetEnumerator();
		}

		public string Name { get; }

		/// <summary>
		/// After each step, the current provider is kept if it can serve the new item and is
		/// replaced otherwise. Example: records of one class share a single ObjectValueProvider, so
		/// their properties are reflected once.
		/// </summary>
		public bool MoveNext()
		{
			if (Enumerator.MoveNext())
			{
				valueProvider = valueProvider.GetOrCreateFor(Enumerator.Current);
				return true;
			}
			// From here on TryGetValue reports every name as missing, whatever Current would still
			// return.
			enumerationFinished = true;
			return false;
		}

		public bool TryGetValue(string valueName, out object value)
		{
			if (enumerationFinished)
			{
				value = null;
				return false;
			}
			// A null name is looked up as the empty string.
			return valueProvider.TryGetValue(Enumerator.Current, valueName ?? string.Empty, out value);
		}

		private abstract class ValueProvider
		{
			private ValueProvider parent;
			/// <summary>
			/// Matches a bracketed run of decimal digits at the end of a name. Example: "Orders[2]"
			/// captures 2. A sign or any other character stops the match.
			/// </summary>
			private static readonly Regex IndexRegex = RegexHelper.Create(@"\[(?<Index>[0-9]+)\]$", RegexOptions.None);

			public static readonly ValueProvider Null = new NullValueProvider();

			private sealed class NullValueProvider : ValueProvider
			{
				protected override bool CanProvideFor(object item) => item == null;

				protected override ValueProvider CreateParentProvider(object item) => throw new NotSupportedException();

				public override bool TryGetValue(object item, string valueName, out object value)
				{
					value = null;
					return false;
				}
			}

			/// <summary>
			/// The first matching case wins. For example, a dictionary that also implements
			/// ICustomTypeDescriptor is read through its entries. Only items matching no case fall
			/// back to reflection.
			/// </summary>
			private static ValueProvider Create(object item)
			{
				switch (item)
				{
					case null:
						return Null;
					case DataSet dataSet:
						return new DataSetValueProvider(dataSet);
					case DataRow dataRow:
						return new DataRowValueProvider(dataRow);
					case DataRowView dataRowView:
						return new DataRowViewValueProvider(dataRowView);
					case IDataRecord dataRecord:
						return new DataRecordValueProvider(dataRecord);
					case IMailMergeDataSource mailMergeDataSource:
						return new MailMergeDataSourceValueProvider(mailMergeDataSource);
					case IEnumerable<KeyValuePair<string, object>> namedValueSequence:
						return new NamedValueSequenceValueProvider(namedValueSequence);
					case KeyValuePair<string, object> namedValue:
						return new NamedValueSequenceValueProvider(new[] { namedValue });
					case IEnumerable<DictionaryEntry> dictionaryEntrySequence:
						return new DictionaryEntrySequenceValueProvider(dictionaryEntrySequence);
					case IEnumerable enumerable when enumerable.GetEnumerator() is IDictionaryEnumerator:
						return new DictionaryEntrySequenceValueProvider(enumerable);
					case DictionaryEntry dictionaryEntry:
						return new DictionaryEntrySequenceValueProvider(new[] { dictionaryEntry });
					case ICustomTypeDescriptor customTypeDescriptor:
						return new CustomTypeDescriptorValueProvider(customTypeDescriptor);
					default:
						return new ObjectValueProvider(item);
				}
			}

			protected abstract bool CanProvideFor(object item);
			protected abstract ValueProvider CreateParentProvider(object item);

			public ValueProvider GetOrCreateFor(object item) => CanProvideFor(item) ? this : Create(item);

			/// <summary>
			/// Used when a derived provider's own lookup misses. It tries the parent provider, then
			/// a dotted path, then a trailing index, and fails if all three miss.
			/// </summary>
			public virtual bool TryGetValue(object item, string valueName, out object value)
			{
				// The parent is built from the first item passed here and kept for later items.
				if (parent == null)
					parent = CreateParentProvider(item);
				if (parent.TryGetValue(item, valueName, out value))
					return true;
				if (valueName.Contains('.'))
				{
					// Each segment is resolved against the value found for the previous one,
					// choosing a provider for that value. Example: "Customer.City" reads Customer
					// from the record, then City from that customer. A missing segment fails the
					// whole lookup.
					var names = valueName.Split('.');
					var valueProvider = this;
					foreach (string name in names)
					{
						valueProvider = valueProvider.GetOrCreateFor(item);
						if (!valueProvider.TryGetValue(item, name, out value))
							return false;
						item = value;
					}
					return true;
				}
				// Example: "Orders[1]" strips "[1]", reads Orders, wraps it with Create, and steps
				// it twice (indices 0 and 1). Its current record is then the second element, and
				// the wrapper itself is returned. If there are too few elements, the lookup fails.
				var match = IndexRegex.Match(valueName);
				if (match.Success)
				{
					int index = int.Parse(match.Groups["Index"].Value, CultureInfo.InvariantCulture);
					string itemName = valueName.Remove(match.Index);
					if (GetOrCreateFor(item).TryGetValue(item, itemName, out value))
					{
						var itemDataSource = MailMergeDataSource.Create(value);
						for (int valueIndex = 0; valueIndex <= index; valueIndex++)
							if (!itemDataSource.MoveNext())
								return false;
						value = itemDataSource;
						return true;
					}
				}
				return false;
			}
		}

		/// <summary>
		/// Serves items whose runtime type matches exactly, reading their public getter properties
		/// that take no index. Its parent is Null, so a name that is not a property goes straight
		/// on to the dotted and indexed forms.
		/// </summary>
		private sealed class ObjectValueProvider : ValueProvider
		{
			private readonly Type type;
			private readonly IDictionary<string, PropertyInfo> properties = new Dictionary<string, PropertyInfo>(StringComparer.OrdinalIgnoreCase);

			public ObjectValueProvider(object item)
			{
				type = item.GetType();
				foreach (var property in type.GetProperties())
					if (property.GetGetMethod() != null && property.GetIndexParameters().Length == 0)
						properties.Add(property.Name, property);
			}

			protected override bool CanProvideFor(object item) => item != null && item.GetType() == type;

			protected override ValueProvider CreateParentProvider(object item) => Null;

			public override bool TryGetValue(object item, string valueName, out object value)
			{
				if (properties.TryGetValue(valueName, out var propertyInfo))
				{
					value = propertyInfo.GetValue(item, null);
					return true;
				}
				return base.TryGetValue(item, valueName, out value);
			}
		}

		private sealed class CustomTypeDescriptorValueProvider : ValueProvider
		{
			private readonly PropertyDescriptorCollection properties;

			/// <summary>
			/// Parent used by most providers, so their lookups can also reach the item's own
			/// properties. Example: a Dictionary&lt;string, object&gt; without a "Count" key still
			/// yields its Count property through reflection.
			/// </summary>
			public static ValueProvider CreateParent(object item) => item is ICustomTypeDescriptor customTypeDescriptor ? (ValueProvider)new CustomTypeDescriptorValueProvider(customTypeDescriptor) : new ObjectValueProvider(item);

			public CustomTypeDescriptorValueProvider(ICustomTypeDescriptor customTypeDescriptor) => properties = customTypeDescriptor.GetProperties();

			/// <summary>
			/// Compatible only when the item's descriptor returns the very same collection
			/// instance.
			/// </summary>
			protected override bool CanProvideFor(object item) => item is ICustomTypeDescriptor customTypeDescriptor && customTypeDescriptor.GetProperties() == properties;

			protected override ValueProvider CreateParentProvider(object item) => new ObjectValueProvider(item);

			public override bool TryGetValue(object item, string valueName, out object value)
			{
				// Property names are matched case-insensitively here too.
				var property = properties.Find(valueName, true);
				if (property != null)
				{
					value = property.GetValue(item);
					return true;
				}
				return base.TryGetValue(item, valueName, out value);
			}
		}

		private sealed class MailMergeDataSourceValueProvider : ValueProvider
		{
			private readonly IMailMergeDataSource mailMergeDataSource;

			public MailMergeDataSourceValueProvider(IMailMergeDataSource mailMergeDataSource) => this.mailMergeDataSource = mailMergeDataSource;

			/// <summary>
			/// Compatibility is reference identity with the wrapped source.
			/// </summary>
			protected override bool CanProvideFor(object item) => item == mailMergeDataSource;
			protected override ValueProvider CreateParentProvider(object item) => CustomTypeDescriptorValueProvider.CreateParent(item);

			public override bool TryGetValue(object item, string valueName, out object value)
			{
				if (mailMergeDataSource.TryGetValue(valueName, out value))
					return true;
				return base.TryGetValue(item, valueName, out value);
			}
		}

		private sealed class NamedValueSequenceValueProvider : ValueProvider
		{
			private readonly IEnumerable<KeyValuePair<string, object>> namedValueSequence;
			private readonly IDictionary<string, object> values = new Dictionary<string, object>(StringComparer.OrdinalIgnoreCase);

			/// <summary>
			/// The values are a snapshot taken here. Null keys are skipped, and for keys that
			/// differ only in case, the later value wins.
			/// </summary>
			public NamedValueSequenceValueProvider(IEnumerable<KeyValuePair<string, object>> namedValueSequence)
			{
				this.namedValueSequence = namedValueSequence;
				foreach (var value in namedValueSequence)
					if (value.Key != null)
						values[value.Key] = value.Value;
			}

			protected override bool CanProvideFor(object item) => item == namedValueSequence;
			protected override ValueProvider CreateParentProvider(object item) => CustomTypeDescriptorValueProvider.CreateParent(item);

			public override bool TryGetValue(object item, string valueName, out object value)
			{
				if (values.TryGetValue(valueName, out value))
					return true;
				return base.TryGetValue(item, valueName, out value);
			}
		}

		private sealed class DictionaryEntrySequenceValueProvider : ValueProvider
		{
			private readonly IEnumerable entries;
			private readonly IDictionary<string, object> values = new Dictionary<string, object>(StringComparer.OrdinalIgnoreCase);

			/// <summary>
			/// With an IDictionaryEnumerator the entry is read directly. Otherwise only elements
			/// that are DictionaryEntry count. Keys become strings via ToString, and null keys are
			/// skipped.
			/// </summary>
			public DictionaryEntrySequenceValueProvider(IEnumerable entries)
			{
				this.entries = entries;
				var enumerator = entries.GetEnumerator();
				while (enumerator.MoveNext())
					if ((enumerator is IDictionaryEnumerator dictionaryEnumerator ? dictionaryEnumerator.Entry : enumerator.Current) is DictionaryEntry entry)
						if (entry.Key != null)
							values[entry.Key.ToString()] = entry.Value;
			}

			protected override bool CanProvideFor(object item) => item == entries;
			protected override ValueProvider CreateParentProvider(object item) => CustomTypeDescriptorValueProvider.CreateParent(item);

			public override bool TryGetValue(object item, string valueName, out object value)
			{
				if (values.TryGetValue(valueName, out value))
					return true;
				return base.TryGetValue(item, valueName, out value);
			}
		}

		private sealed class DataSetValueProvider : ValueProvider
		{
			private readonly DataSet dataSet;
			/// <summary>
			/// Keyed by table name, with null names stored as empty. The value found is the
			/// DataTable itself.
			/// </summary>
			private readonly IDictionary<string, object> tables = new Dictionary<string, object>(StringComparer.OrdinalIgnoreCase);

			public DataSetValueProvider(DataSet dataSet)
			{
				this.dataSet = dataSet;
				foreach (DataTable table in dataSet.Tables)
					tables[table.TableName ?? string.Empty] = table;
			}

			protected override bool CanProvideFor(object item) => item == dataSet;
			protected override ValueProvider CreateParentProvider(object item) => CustomTypeDescriptorValueProvider.CreateParent(item);

			public override bool TryGetValue(object item, string valueName, out object value)
			{
				if (tables.TryGetValue(valueName, out value))
					return true;
				return base.TryGetValue(item, valueName, out value);
			}
		}

		private sealed class DataRecordValueProvider : ValueProvider
		{
			private readonly IDataRecord dataRecord;
			/// <summary>
			/// Maps each field name to its ordinal. For duplicate names, the last ordinal wins.
			/// </summary>
			private readonly IDictionary<string, int> indicies = new Dictionary<string, int>(StringComparer.OrdinalIgnoreCase);

			public DataRecordValueProvider(IDataRecord dataRecord)
			{
				this.dataRecord = dataRecord;
				for (int index = 0; index < dataRecord.FieldCount; index++)
					indicies[dataRecord.GetName(index)] = index;
			}

			/// <summary>
			/// A data reader is the same object for every row, so one provider serves them all and
			/// always reads its current row.
			/// </summary>
			protected override bool CanProvideFor(object item) => item == dataRecord;
			protected override ValueProvider CreateParentProvider(object item) => CustomTypeDescriptorValueProvider.CreateParent(item);

			public override bool TryGetValue(object item, string valueName, out object value)
			{
				if (indicies.TryGetValue(valueName, out int index))
				{
					value = dataRecord.GetValue(index);
					return true;
				}
				return base.TryGetValue(item, valueName, out value);
			}
		}

		/// <summary>
		/// Indexes the columns and child relations of one table, so every row of that table shares
		/// the provider.
		/// </summary>
		private class DataRowValueProvider : ValueProvider
		{
			private readonly DataTable dataTable;
			private readonly IDictionary<string, int> columnIndicies = new Dictionary<string, int>(StringComparer.OrdinalIgnoreCase);
			private readonly IDictionary<string, int> relationIndicies = new Dictionary<string, int>(StringComparer.OrdinalIgnoreCase);

			public DataRowValueProvider(DataRow dataRow)
			{
				dataTable = dataRow.Table;
				for (int columnIndex = 0; columnIndex < dataTable.Columns.Count; columnIndex++)
					columnIndicies[dataTable.Columns[columnIndex].ColumnName] = columnIndex;
				for (int relationIndex = 0; relationIndex < dataTable.ChildRelations.Count; relationIndex++)
					relationIndicies[dataTable.ChildRelations[relationIndex].RelationName] = relationIndex;
			}

			protected override bool CanProvideFor(object item) => item is DataRow dataRow && dataRow.Table == dataTable;
			protected override ValueProvider CreateParentProvider(object item) => CustomTypeDescriptorValueProvider.CreateParent(item);
			protected bool TryGetColumnValue(DataRow item, string columnName, out object value)
			{
				if (columnIndicies.TryGetValue(columnName, out int columnIndex))
				{
					value = item[columnIndex];
					return true;
				}
				value = null;
				return false;
			}

			protected bool TryGetDataRelation(string relationName, out DataRelation relation)
			{
				if (relationIndicies.TryGetValue(relationName, out int index))
				{
					relation = dataTable.ChildRelations[index];
					return true;
				}
				relation = null;
				return false;
			}

			/// <summary>
			/// Lets the DataRowView subclass reach the base fallback after its own override has
			/// handled the view.
			/// </summary>
			protected bool BaseTryGetValue(object item, string valueName, out object value) => base.TryGetValue(item, valueName, out value);

			/// <summary>
			/// Columns win over relations with the same name. A relation name returns the child
			/// rows as an array, which the indexed form can then step through.
			/// </summary>
			public override bool TryGetValue(object item, string valueName, out object value)
			{
				var row = (DataRow)item;
				if (TryGetColumnValue(row, valueName, out value))
					return true;
				if (TryGetDataRelation(valueName, out var relation))
				{
					value = row.GetChildRows(relation);
					return true;
				}
				return base.TryGetValue(item, valueName, out value);
			}
		}

		private sealed class DataRowViewValueProvider : DataRowValueProvider
		{
			public DataRowViewValueProvider(DataRowView dataRowView) : base(dataRowView.Row)
			{
			}

			/// <summary>
			/// A view is compatible when its underlying row belongs to the same table.
			/// </summary>
			protected override bool CanProvideFor(object item) => item is DataRowView dataRowView && base.CanProvideFor(dataRowView.Row);

			public override bool TryGetValue(object item, string valueName, out object value)
			{
				var rowView = (DataRowView)item;
				if (TryGetColumnValue(rowView.Row, valueName, out value))
					return true;
				if (TryGetDataRelation(valueName, out var relation))
				{
					// Unlike the DataRow version, a relation here returns a child view instead of
					// an array of rows.
					value = rowView.CreateChildView(relation);
					return true;
				}
				return BaseTryGetValue(rowView, valueName, out value);
			}
		}
	}
}
