using System.Collections;
using System.Collections.Generic;

namespace RalsaLin
{
    /// <summary>
    /// <see cref="IEnumerable{T}"/> 実装型で <see cref="System.IDisposable"/> 実装型のオブジェクトの Dispose を処理します。
    /// </summary>
    /// <typeparam name="T">の列挙対象コレクション内の <see cref="System.IDisposable"/> 実装型のオブジェクト。</typeparam>
    internal struct DisposableObjectEnumerable<T> : IEnumerable<T> where T : System.IDisposable
    {
        /// <summary>
        /// <see cref="IEnumerable{T}"/> 実装型。
        /// </summary>
        private readonly IEnumerable<T> enumerable;

        /// <summary>
        /// <see cref="DisposableObjectEnumerable{T}"/> の新しいインスタンスを初期化します。
        /// 実装型の列挙対象コレクション内の要素の <see cref="System.IDisposable"/> 実装型のオブジェクトに対し、
        /// <see cref="DisposableObjectEnumerable{T}"/> は Dispose を暗黙的に処理してくれます。
        /// </summary>
        /// <param name="enumerable"><see cref="IEnumerable{T}"/> の実装型オブジェクト。</param>
        public DisposableObjectEnumerable(IEnumerable<T> enumerable)
            => this.enumerable = enumerable;

        /// <summary>
        /// <see cref="RalsaLin.DisposableObjectEnumerable{T}.DisposableObjectEnumerator"/> を返します。
        /// </summary>
        /// <returns>
        /// <see cref="RalsaLin.DisposableObjectEnumerable{T}.DisposableObjectEnumerator"/> オブジェクト。
        /// </returns>
        public IEnumerator<T> GetEnumerator()
            => new DisposableObjectEnumerator(this.enumerable.GetEnumerator());

        /// <summary>
        /// The non-generic path wraps the enumerator the same way, so elements are disposed there
        /// too.
        /// </summary>
        IEnumerator IEnumerable.GetEnumerator()
            => new DisposableObjectEnumerator(this.enumerable.GetEnumerator());

        /// <summary>
        /// <see cref="RalsaLin.DisposableObjectEnumerable{T}"/> で使用する <see cref="IEnumerator{T}"/> を管理定義します。
        /// </summary>
        private struct DisposableObjectEnumerator : IEnumerator<T>
        {
            /// <summary>
            /// T 型の要素を列挙子。
            /// </summary>
            private readonly IEnumerator<T> enumerator;

            /// <summary>
            /// 列挙子が有効な要素上にあるかを示す論理値。
            /// </summary>
            private bool hasCurrent;

            /// <summary>
            /// <see cref="DisposableObjectEnumerator"/> の新しいインスタンスを初期化します。
            /// </summary>
            /// <param name="enumerator">T 型の要素を列挙子。</param>
            public DisposableObjectEnumerator(IEnumerator<T> enumerator)
            {
                this.enumerator = enumerator;
                this.hasCurrent = false;
            }

            /// <summary>
            /// T 型の要素を返します。
            /// </summary>
            public object Current => this.enumerator.Current!;

            /// <summary>
            /// T 型の要素を返します。
            /// </summary>
            T IEnumerator<T>.Current => this.enumerator.Current;

            /// <summary>
            /// <see cref="IEnumerator{T}.Current"/> が <see cref="System.IDisposable"/> 実装型の場合に Dispose を処理します。
            /// </summary>
            public void Dispose()
            {
                // Disposing the enumerator also disposes the element it stopped on, so no element
                // may be used after the loop ends.
                this.DisposeCurrent();
                this.enumerator.Dispose();
            }

            /// <summary>
            /// <see cref="IEnumerator{T}.Current"/> が <see cref="System.IDisposable"/> 実装型かを判定し、
            /// 型結果が <see langword="true"/> の場合 Dispose を処理し、
            /// <see cref="IEnumerator{T}.MoveNext"/> メソッドを実行します。
            /// </summary>
            /// <returns>
            /// 次の要素があるかを示す論理値。
            /// </returns>
            public bool MoveNext()
            {
                // The current element is disposed before advancing, so each element is valid only
                // until the next MoveNext.
                this.DisposeCurrent();
                this.hasCurrent = this.enumerator.MoveNext();
                return this.hasCurrent;
            }

            /// <summary>
            /// <see cref="IEnumerator{T}.Current"/> が <see cref="System.IDisposable"/> 実装型かを判定し、
            /// 型結果が <see langword="true"/> の場合 Dispose を処理し、
            /// <see cref="IEnumerator{T}.Reset"/> メソッドを実行します。
            /// </summary>
            public void Reset()
            {
                // The element in hand is disposed before the inner enumerator rewinds.
                this.DisposeCurrent();
                this.enumerator.Reset();
            }

            /// <summary>
            /// 列挙子が有効な要素上にある場合、その要素を Dispose します。
            /// </summary>
            private void DisposeCurrent()
            {
                if (this.hasCurrent)
                {
                    this.enumerator.Current?.Dispose();
                }

                this.hasCurrent = false;
            }
        }
    }
}
