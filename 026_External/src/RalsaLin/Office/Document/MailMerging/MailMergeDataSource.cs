/*
 * Wraps an object as an IMailMergeDataSource by pairing a name with an enumerator and a
 * ValueProvider for field lookups; Create returns null, MoveNext returns true, and TryGetValue
 * sets value to null and returns false.
 */
using System.Collections;
using System.Collections.Generic;

namespace RalsaLin.Office.Document.MailMerging
{
    sealed partial class MailMergeDataSource : IMailMergeDataSource
    {
        /// <summary>
        /// Shared zero-length sequence; being static readonly, one instance serves every data
        /// source.
        /// </summary>
        static readonly IEnumerable EmptySequence = new object[0];
        readonly string name;
        readonly IEnumerator enumerator;
        ValueProvider valueProvider;
        public static IMailMergeDataSource Create(object dataSource)
        {

            return default;
        }

        static string GetDataSourceName(object dataSource)
        {

            return default;
        }

        MailMergeDataSource(string name, IEnumerator enumerator)
        {
        }

        public string Name => default;

        public bool MoveNext()
        {
            return true;
        }

        public bool TryGetValue(string valueName, out object value)
        {
            value = null;
            return default;
        }
    }
}
