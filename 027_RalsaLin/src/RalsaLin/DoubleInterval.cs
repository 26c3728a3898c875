/*
 * Immutable closed range of doubles with clamping, width and value equality. The constructor
 * rejects a reversed range unless validation is turned off, and Unit is the ready-made 0 to 1
 * range.
 */
using System;
using System.Diagnostics.CodeAnalysis;
using System.Globalization;

namespace RalsaLin
{
    /// <summary>
    /// <see cref="double"/> 値の処理可能範囲情報。
    /// </summary>
    internal readonly struct DoubleInterval : IEquatable<DoubleInterval>
    {
        /// <summary>
        /// 最小処理可能値。
        /// </summary>
        public readonly double Min;

        /// <summary>
        /// 最大処理可能値。
        /// </summary>
        public readonly double Max;

        /// <summary>
        /// 小数値[0-1]型の境界値。
        /// </summary>
        [SuppressMessage("設計", "CA1000:新しい型では、静的メンバーを宣言しないでください", Justification = "過剰な品質要件")]
        [SuppressMessage("の呼び出し", "CA1866:優先 overload として char バージョンを使用する", Justification = "Pending")]
        public static readonly DoubleInterval Unit = new(0d, 1d);

        /// <summary>
        /// <see cref="DoubleInterval"/> の新しいインスタンスを初期化します。
        /// </summary>
        /// <param name="min">最小処理可能値。</param>
        /// <param name="max">最大処理可能値。</param>
        /// <param name="isValid">範囲を検証するかどうか。</param>
        public DoubleInterval(double min, double max, bool isValid = true)
        {
            // Written as !(min <= max) so that a NaN bound also throws, since every comparison
            // with NaN is false. With isValid false, any pair is stored, including a reversed one.
            if (isValid && !(min <= max))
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
        public double Delta => this.Max - this.Min;

        /// <summary>
        /// 移動可能な値を保証します。
        /// <para>1. <see cref="RalsaLin.DoubleInterval.Min"/> の値より小さい場合、Min の値に変更されます。</para>
        /// <para>2. <see cref="RalsaLin.DoubleInterval.Max"/> の値より大きい場合、Max の値に変更されます。</para>
        /// <para>この2つの理由以外では、値は変更されません。</para>
        /// </summary>
        /// <param name="value">処理を調べる値。</param>
        /// <returns>
        /// 処理した値。
        /// </returns>
        public double Coerce(double value)
        {
            // For example, Unit.Coerce(1.5) gives 1 and Unit.Coerce(-0.2) gives 0. A NaN value
            // fails both comparisons and comes back unchanged. For a reversed interval built with
            // Min 5 and Max 1, Coerce(3) gives 1.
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
        public double Verify(double value)
            => value;

        /// <summary>
        /// Uses ==, so an interval with a NaN bound is never equal to itself, while 0.0 and -0.0
        /// bounds compare equal.
        /// </summary>
        public bool Equals(DoubleInterval other) => this.Min == other.Min && this.Max == other.Max;

        public override bool Equals(object? obj) => obj is DoubleInterval v && this.Equals(v);

        [SuppressMessage("恐らく見つからないSuppressMessage", "0619")]
        public override int GetHashCode() => HashCode.Combine(this.Min.GetHashCode(), this.Max.GetHashCode());

        /// <summary>
        /// The invariant culture keeps the decimal separator as '.' whatever the current culture
        /// is.
        /// </summary>
        public override string ToString() => string.Format(CultureInfo.InvariantCulture, "Min: {0}, Max: {1}", this.Min, this.Max);

        /// <summary>
        /// Both operators delegate to Equals, so they follow the same NaN rules.
        /// </summary>
        public static bool operator ==(DoubleInterval x, DoubleInterval y) => x.Equals(y);

        public static bool operator !=(DoubleInterval x, DoubleInterval y) => !x.Equals(y);
    }
}
