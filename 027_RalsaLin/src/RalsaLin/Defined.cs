using System.Diagnostics.CodeAnalysis;

namespace RalsaLin
{
    /// <summary>
    /// 値と、その値が定義されているかどうかを保持します。
    /// </summary>
    /// <typeparam name="T">
    /// 取得した定義された値の型。
    /// </typeparam>
    internal struct Defined<T>
    {
        /// <summary>
        /// <see cref="Defined{T}.Value"/> の場所を作成します。
        /// </summary>
        [SuppressMessage("カプセル化", "CA1822:メンバーを static に設定します", Justification = "not to use Visual Studio for unit test getting code coverage")]
        [System.Diagnostics.DebuggerBrowsable(System.Diagnostics.DebuggerBrowsableState.Never)]
        private readonly T value;

        /// <summary>
        /// オブジェクトに <see cref="Defined{T}.Value"/> のデータが代入されているかを判定します。
        /// </summary>
        [SuppressMessage("設計", "CA1065:例外をスローしません", Justification = "<Pending>")]
        [SuppressMessage("カプセル化", "CA1822:メンバーを static に設定します", Justification = "not to use Visual Studio for unit test getting code coverage")]
        public bool IsDefined { get; }

        /// <summary>
        /// <see cref="Defined{T}"/> の新しいインスタンスを初期化します。
        /// </summary>
        /// <param name="value">定義された <paramref name="value"/> の値。</param>
        public Defined(T value)
        {
            // Only this constructor sets the flag, so default(Defined<T>) reports IsDefined false
            // with a default value.
            this.value = value;
            this.IsDefined = true;
        }

        /// <summary>
        /// 取得した定義値を返却します。
        /// </summary>
        /// <returns>取得した定義値。</returns>
        public T Value => this.value;

        /// <summary>
        /// <see cref="Defined{T}"/> の変換演算子オーバーロードを定義します。
        /// </summary>
        /// <param name="value">暗黙の型に変換する値。</param>
        public static implicit operator Defined<T>(T value) => new(value);

        /// <summary>
        /// <see cref="Defined{T}"/> の変換演算子オーバーロードを定義します。
        /// </summary>
        /// <param name="value">暗黙の型に変換する値。</param>
        public static implicit operator T(Defined<T> value) => value.Value;
    }
}
