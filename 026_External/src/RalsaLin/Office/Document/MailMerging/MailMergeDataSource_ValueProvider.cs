/*
 * Holds the enumerator and value-provider types behind MailMergeDataSource: DataReaderEnumerator
 * adapts an IDataReader to IEnumerator, and the abstract ValueProvider sets a lookup contract that
 * each nested subclass implements for one kind of item. A provider keeps a parent reference, and
 * GetOrCreateFor, CanProvideFor and CreateParentProvider are the hooks for choosing or building a
 * provider for an item. The subclasses cover plain objects, ICustomTypeDescriptor,
 * IMailMergeDataSource, key-value and DictionaryEntry sequences, DataSet, IDataRecord, DataRow and
 * DataRowView. Every CanProvideFor here returns true, and every lookup sets its out value to null.
 */
using System;
using System.Collections;
using System.Collections.Generic;
using System.ComponentModel;
using System.Data;
using System.Reflection;

namespace RalsaLin.Office.Document.MailMerging
{
    partial class MailMergeDataSource
    {
        /// <summary>
        /// Lets a reader feed the same IEnumerator field as other sources; Current returns null and
        /// MoveNext returns true without reading.
        /// </summary>
        sealed class DataReaderEnumerator : IEnumerator
        {
            /// <summary>
            /// The wrapped reader; readonly, and the empty constructor leaves it null.
            /// </summary>
            readonly IDataReader dataReader;
            public DataReaderEnumerator(IDataReader dataReader)
            {
            }

            public object Current { get => default; }
            public bool MoveNext()
            {
                return true;
            }

            /// <summary>
            /// The empty body leaves the reader where it is, and IDataReader itself is forward-only
            /// with no way to rewind.
            /// </summary>
            public void Reset()
            {
            }
        }

        abstract partial class ValueProvider
        {
            /// <summary>
            /// One shared NullValueProvider, created when ValueProvider is first used; being static
            /// readonly, the reference cannot be replaced.
            /// </summary>
            public static readonly ValueProvider Null = new NullValueProvider();

            /// <summary>
            /// Reference to a further ValueProvider; it is private to the base, so subclasses
            /// cannot reach it directly.
            /// </summary>
            ValueProvider parent;

            /// <summary>
            /// Private static factory for the item to be served; it returns null, so callers get no
            /// provider from it.
            /// </summary>
            static ValueProvider Create(object item)
            {
                return default;
            }

            /// <summary>
            /// Instance entry point for getting a provider for an item; it returns null whatever
            /// the item.
            /// </summary>
            public ValueProvider GetOrCreateFor(object item)
            {
                return default;
            }

            /// <summary>
            /// Each subclass decides whether it can handle the item; every override in this file
            /// returns true, even for null.
            /// </summary>
            protected abstract bool CanProvideFor(object item);
            /// <summary>
            /// Hook for building the provider linked as parent for an item; every override here
            /// returns null.
            /// </summary>
            protected abstract ValueProvider CreateParentProvider(object item);
            /// <summary>
            /// Default lookup: it sets value to null and returns false, so a failed lookup never
            /// leaves a stale out value; every override in this file does the same.
            /// </summary>
            public virtual bool TryGetValue(object item, string valueName, out object value)
            {
                value = null;
                return default;
            }

            /// <summary>
            /// Protected, so instances come only from subclasses, which are all nested here.
            /// </summary>
            protected ValueProvider()
            {
            }
            #region NullValueProvider
            /// <summary>
            /// The type behind the shared Null instance: it accepts any item but never finds a
            /// value.
            /// </summary>
            sealed class NullValueProvider : ValueProvider
            {
                protected override bool CanProvideFor(object item)
                {
                    return true;
                }

                protected override ValueProvider CreateParentProvider(object item)
                {
                    return default;
                }

                public override bool TryGetValue(object item, string valueName, out object value)
                {
                    value = null;
                    return default;
                }
            }
            #endregion

            #region ObjectValueProvider
            /// <summary>
            /// Serves plain objects through a type and a name-to-PropertyInfo map; the empty
            /// constructor leaves both fields null.
            /// </summary>
            sealed class ObjectValueProvider : ValueProvider
            {
                readonly Type type;
                readonly IDictionary<string, PropertyInfo> properties;
                public ObjectValueProvider(object item)
                {

                }

                protected override bool CanProvideFor(object item)
                {
                    return true;
                }

                protected override ValueProvider CreateParentProvider(object item)
                {
                    return default;
                }

                public override bool TryGetValue(object item,
                                                 string valueName,
                                                 out object value)
                {
                    value = null;
                    return default;
                }
            }
            #endregion

            #region CustomTypeDescriptorValueProvider
            /// <summary>
            /// Serves ICustomTypeDescriptor items, whose property set can differ from the type's
            /// own; the readonly properties field stays null.
            /// </summary>
            sealed class CustomTypeDescriptorValueProvider : ValueProvider
            {
                readonly PropertyDescriptorCollection properties;
                /// <summary>
                /// Static counterpart to CreateParentProvider that needs no instance; it returns
                /// null.
                /// </summary>
                public static ValueProvider CreateParent(object item)
                {
                    return default;
                }

                public CustomTypeDescriptorValueProvider(ICustomTypeDescriptor customTypeDescriptor)
                {
                }

                protected override bool CanProvideFor(object item)
                {
                    return true;
                }

                protected override ValueProvider CreateParentProvider(object item)
                {
                    return default;
                }

                public override bool TryGetValue(object item,
                                                 string valueName,
                                                 out object value)
                {
                    value = null;
                    return default;
                }
            }
            #endregion

            #region MailMergeDataSourceValueProvider
            /// <summary>
            /// Puts an IMailMergeDataSource behind the ValueProvider contract; the wrapped source
            /// stays null because the constructor body is empty.
            /// </summary>
            sealed class MailMergeDataSourceValueProvider : ValueProvider
            {
                readonly IMailMergeDataSource mailMergeDataSource;

                public MailMergeDataSourceValueProvider(IMailMergeDataSource mailMergeDataSource)
                {
                }

                protected override bool CanProvideFor(object item)
                {
                    return true;
                }

                protected override ValueProvider CreateParentProvider(object item)
                {
                    return default;
                }

                public override bool TryGetValue(
                    object item,
                    string valueName,
                    out object value)
                {
                    value = null;
                    return default;
                }

            }
            #endregion

            #region NamedValueSequenceValueProvider
            /// <summary>
            /// Serves sequences of string/object pairs and keeps the raw sequence plus a
            /// dictionary; the empty constructor fills neither.
            /// </summary>
            sealed class NamedValueSequenceValueProvider : ValueProvider
            {
                readonly IEnumerable<KeyValuePair<string, object>> namedValueSequence;
                readonly IDictionary<string, object> values;

                public NamedValueSequenceValueProvider(
                    IEnumerable<KeyValuePair<string, object>> namedValueSequence)
                {
                }

                protected override bool CanProvideFor(object item)
                {
                    return true;
                }

                protected override ValueProvider CreateParentProvider(object item)
                {
                    return default;
                }

                public override bool TryGetValue(
                    object item,
                    string valueName,
                    out object value)
                {
                    value = null;
                    return default;
                }
            }
            #endregion

            #region DictionaryEntrySequenceValueProvider
            /// <summary>
            /// Serves non-generic entry sequences, keeping the raw IEnumerable and a string-keyed
            /// values dictionary; both stay null after construction.
            /// </summary>
            sealed class DictionaryEntrySequenceValueProvider : ValueProvider
            {
                readonly IEnumerable entries;
                readonly IDictionary<string, object> values;

                public DictionaryEntrySequenceValueProvider(IEnumerable entries)
                {
                }

                protected override bool CanProvideFor(object item)
                {
                    return true;
                }

                protected override ValueProvider CreateParentProvider(object item)
                {
                    return default;
                }

                public override bool TryGetValue(
                    object item,
                    string valueName,
                    out object value)
                {
                    value = null;
                    return default;
                }
            }
            #endregion

            #region DataSetValueProvider
            /// <summary>
            /// Serves a DataSet; tables is its own string-keyed map, separate from DataSet.Tables,
            /// and stays null like dataSet.
            /// </summary>
            sealed class DataSetValueProvider : ValueProvider
            {
                readonly DataSet dataSet;
                readonly IDictionary<string, object> tables;

                public DataSetValueProvider(DataSet dataSet)
                {
                }

                protected override bool CanProvideFor(object item)
                {
                    return true;
                }

                protected override ValueProvider CreateParentProvider(object item)
                {
                    return default;
                }

                public override bool TryGetValue(
                    object item,
                    string valueName,
                    out object value)
                {
                    value = null;
                    return default;
                }
            }
            #endregion

            #region DataRecordValueProvider
            /// <summary>
            /// Serves an IDataRecord, which every IDataReader also is; indicies maps names to
            /// ordinals, and the constructor sets neither field.
            /// </summary>
            sealed class DataRecordValueProvider : ValueProvider
            {
                readonly IDataRecord dataRecord;
                readonly IDictionary<string, int> indicies;
                public DataRecordValueProvider(IDataRecord dataRecord)
                {
                }

                protected override bool CanProvideFor(object item)
                {
                    return true;
                }

                protected override ValueProvider CreateParentProvider(object item)
                {
                    return default;
                }

                public override bool TryGetValue(object item,
                                                 string valueName,
                                                 out object value)
                {
                    value = null;
                    return default;
                }
            }
            #endregion

            #region DataRowValueProvider
            /// <summary>
            /// Left unsealed, unlike the other providers, because DataRowViewValueProvider derives
            /// from it and uses its protected helpers; it keeps the row's table and name-to-index
            /// maps for columns and relations.
            /// </summary>
            class DataRowValueProvider : ValueProvider
            {
                readonly DataTable dataTable;
                readonly IDictionary<string, int> columnIndicies;
                readonly IDictionary<string, int> relationIndicies;

                public DataRowValueProvider(DataRow dataRow)
                {
                }

                protected override bool CanProvideFor(object item)
                {
                    return true;
                }

                protected override ValueProvider CreateParentProvider(object item)
                {
                    return default;
                }

                /// <summary>
                /// Column lookup on a given DataRow; it sets value to null and returns false.
                /// </summary>
                protected bool TryGetColumnValue(DataRow item,
                                                 string columnName,
                                                 out object value)
                {
                    value = null;
                    return default;
                }

                /// <summary>
                /// Finds a DataRelation by name; it sets relation to null and returns false.
                /// </summary>
                protected bool TryGetDataRelation(
                    string relationName,
                    out DataRelation relation)
                {
                    relation = null;
                    return default;
                }

                /// <summary>
                /// Non-virtual lookup that derived classes can call even though TryGetValue is
                /// overridden again below; it sets value to null and returns false.
                /// </summary>
                protected bool BaseTryGetValue(object item,
                                               string valueName,
                                               out object value)
                {
                    value = null;
                    return default;
                }

                public override bool TryGetValue(object item,
                                                 string valueName,
                                                 out object value)
                {
                    value = null;
                    return default;
                }
            }
            #endregion

            #region DataRowViewValueProvider
            sealed partial class DataRowViewValueProvider : DataRowValueProvider
            {
                /// <summary>
                /// Adds no fields and reuses the inherited table, index maps and helpers; this
                /// override accepts any item.
                /// </summary>
                protected override bool CanProvideFor(object item)
                {
                    return true;
                }

                /// <summary>
                /// Second override of TryGetValue in the chain; like the base, it sets value to
                /// null and returns false.
                /// </summary>
                public override bool TryGetValue(object item,
                                                 string valueName,
                                                 out object value)
                {
                    value = null;
                    return default;
                }
            }
            #endregion
        }
    }
}
