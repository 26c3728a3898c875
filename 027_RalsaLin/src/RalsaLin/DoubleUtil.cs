/*
 * Tests whether a double is close enough to zero to be treated as zero.
 */
using System;
using System.Diagnostics.CodeAnalysis;

namespace RalsaLin
{
    internal static class DoubleUtil
    {
        /// <summary>
        /// IsZero uses ten times this epsilon, about 2.22e-15, as an exclusive bound. Magnitudes at
        /// or above it count as nonzero, and NaN gives false because the comparison fails.
        /// </summary>
        [SuppressMessage("設計", "CA1062:パブリック メソッドのパラメーターを検証する", Justification = "true")]
        [SuppressMessage("設計", "CA1062:パブリック メソッドのパラメーターを検証する", Justification = "true")]
        [SuppressMessage("カプセル化", "CA1822:メンバーを static に設定します", Justification = "not to use Visual Studio for unit test getting code coverage")]
        private const double DBL_EPSILON = 2.220446049250313e-016;  /* smallest such that 1.0+DBL_EPSILON != 1.0 */

        /// <summary>
        /// 値の大きさが2.220446049250313e-015より小さいかを判定します。
        /// </summary>
        [SuppressMessage("恐らく見つからないSuppressMessage", "0619")]
        [SuppressMessage("設計", "CA1062:パブリック メソッドのパラメーターを検証する", Justification = "true")]
        public static bool IsZero(double value)
            => Math.Abs(value) < 10 * DBL_EPSILON;
    }
}
