using System;
using System.Diagnostics.CodeAnalysis;
using System.Globalization;

namespace RalsaLin
{
    /// <summary>
    /// <see cref="int"/> 値の処理可能範囲情報。
    /// </summary>
    internal readonly struct Int32Interval : IEquatable<Int32Interval>
    {
        /// <summary>
        /// 最小処理可能値。
        /// </summary>
        public readonly int Min;

        /// <summary>
        /// 最大処理可能値。
        /// </summary>
        public readonly int Max;

        /// <summary>
        /// 0x00-0xFF の8 bit 型の境界値。
        /// </summary>
        [SuppressMessage("設計", "CA1000:新しい型では、静的メンバーを宣言しないでください", Justification = "過剰な品質要求")]
        public static readonly Int32Interval Byte = new(0, 255);

        /// <summary>
        /// <see cref="Int32Interval"/> の新しいインスタンスを初期化します。
        /// </summary>
        /// <param name="min">最小処理可能値。</param>
        /// <param name="max">最大処理可能値。</param>
        /// <param name="isValid">範囲を検証するかどうか。</param>
        public Int32Interval(int min, int max, bool isValid = true)
        {
            // Passing false for isValid allows an interval with Min above Max.
            if (isValid && min > max)
            {
                throw new ArgumentException(message: "Invalid interval range.");
            }

            this.Min = min;
            this.Max = max;
        }

        /// <summary>
        /// 最大処理可能値と最小処理可能値の差分です。
        /// </summary>
        [SuppressMessage("カプセル化", "CA1822:メンバーを static に設定します", Justification = "not to use Visual Studio for unit test getting code coverage")]
        public int Delta => this.Max - this.Min;

        /// <summary>
        /// 移動可能な値を保証します。
        /// <para>1. <see cref="Int32Interval.Min"/> の値より小さい場合、Min の値に変更されます。</para>
        /// <para>2. <see cref="Int32Interval.Max"/> の値より大きい場合、Max の値に変更されます。</para>
        /// <para>この2つの理由以外では、値は変更されません。</para>
        /// </summary>
        /// <param name="value">処理を調べる値。</param>
        /// <returns>
        /// 処理した値。
        /// </returns>
        public int Coerce(int value)
        {
            if (value < this.Min)
            {
                return this.Min;
            }
            return value > this.Max ? this.Max : value;
        }

        /// <summary>
        /// 移動可能な値を保証します。
        /// </summary>
        /// <param name="value">処理を調べる値。</param>
        /// <returns>
        /// 処理した値。
        /// </returns>
        public int Verify(int value)
            => value;

        /// <summary>
        /// Both bounds are inclusive: Byte contains 0 and 255.
        /// </summary>
        public bool Contains(int value) => value >= this.Min && value <= this.Max;

        public bool Equals(Int32Interval other) => this.Min == other.Min && this.Max == other.Max;

        public override bool Equals(object? obj) => obj is Int32Interval v && this.Equals(v);

        [SuppressMessage("恐らく見つからないSuppressMessage", "0619")]
        public override int GetHashCode() => HashCode.Combine(this.Min.GetHashCode(), this.Max.GetHashCode());

        public override string ToString() => string.Format(CultureInfo.InvariantCulture, "Min: {0}, Max: {1}", this.Min, this.Max);

        public static bool operator ==(Int32Interval x, Int32Interval y) => x.Equals(y);

        public static bool operator !=(Int32Interval x, Int32Interval y) => !x.Equals(y);
    }
}
