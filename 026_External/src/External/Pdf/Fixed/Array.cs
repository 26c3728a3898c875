/*
 * Holds an ordered collection of arbitrary objects in a private List<object> that starts empty. It
 * offers count, index, add, enumeration and typed-enumeration members, and uses debugger
 * attributes to control how an instance is shown.
 */
namespace External.Pdf.Fixed
{
    using System;
    using System.Collections;
    using System.Collections.Generic;
    using System.Diagnostics;
    using System.IO.Packaging;

    #region Array
    /// <summary>
    /// The debugger summary shows the ToString result without surrounding quotes because of the nq
    /// specifier.
    /// </summary>
    [DebuggerDisplay("{ToString(),nq}")]
    internal sealed class Array
    {
        /// <summary>
        /// The static constructor runs both external calls once, before the first instance is
        /// created or any static member is used.
        /// </summary>
        static Array()
        {
            kZ5SQN9RGg1AGFIbgP.d0qD5r1OnnYvQGmNVw.FgGGydmTP();
            fJs8l3DpXtivckXTqR.TgQgN68JaUHZKveHwD.MLx4Q2xYLgvWr();
        }

        #region Private Methods
        private static T CastItem<T>(object item)
        {
            return default(T);
        }
        #endregion

        #region Data Store
        /// <summary>
        /// The raw list is hidden from the debugger's view of an instance.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private readonly List<object> list = new List<object>();

        /// <summary>
        /// RootHidden makes the debugger list this array's elements directly under the instance
        /// instead of showing a DebugView node.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.RootHidden)]
        private object[] DebugView => default(object[]);
        #endregion
        #region API
        public int Count => default(int);

        public object this[int index] => default(object);

        public void Add(object value) {}

        public IEnumerator<object> GetEnumerator()
        {
            return default(IEnumerator<object>);
        }

        public IEnumerable<T> ToEnumerable<T>()
        {
            return default(IEnumerable<T>);
        }
        #endregion
        #region Overriden Methods
        public override string ToString()
        {
            return default(string);
        }
        #endregion

    }
    #endregion
}
