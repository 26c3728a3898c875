using System.Collections;
using System.Collections.Generic;
using System.Collections.ObjectModel;

namespace RalsaLin
{
    /// <summary>
    /// One shared array per T; because it is an array, Add or Remove through List throws
    /// NotSupportedException.
    /// </summary>
    internal static class Empty<T>
    {
        /// <summary>
        /// <typeparamref name="T"/> の空のリストを取得します。
        /// </summary>
        public static IList<T> List => Array;

        /// <summary>
        /// <see cref="T"/> の空のインスタンスを取得します。
        /// </summary>
        public static readonly T[] Array = new T[0];

        /// <summary>
        /// <see cref="T"/> の空の <see cref="ReadOnlyCollection{T}" /> を取得します。
        /// </summary>
        public static readonly ReadOnlyCollection<T> Collection = new(Empty<T>.Array);
    }
}
