/*
 * Reflection-based helpers for enums. They build dictionaries that map enum values to attributes
 * or Description texts, do bit arithmetic on int flags, and list names and values. Description
 * lookups for each enum type are built once and cached in a nested generic singleton, so
 * GetDescription reflects over a type only on first use.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Diagnostics.CodeAnalysis;
using System.Linq;
using System.Reflection;

namespace RalsaLin
{
    /// <summary>
    /// enum の補助機能を提供します。
    /// </summary>
    [SuppressMessage("構文", "IDE0060:未使用のパラメーターを削除します", Justification = "<保留中>")]
    [SuppressMessage("ios", "CA1863:'CompositeFormat' をキャッシュして、正規表現パターンを解析を回避する", Justification = "様式設定")]
    [SuppressMessage("パフォーマンス", "CA1861:定数配列引数を static readonly フィールドに移動します", Justification = "アサーションで使用")]
    [SuppressMessage("構文", "IDE0060:未使用のパラメーターを削除します", Justification = "<保留中>")]
    [SuppressMessage("構文", "IDE0060:未使用のパラメーターを削除します", Justification = "<保留中>")]
    [SuppressMessage("パフォーマンス", "CA1861:定数配列引数を static readonly フィールドに移動します", Justification = "アサーションで使用")]
    [SuppressMessage("Naming", "CA1708:識別子は大文字と小文字のみが異なるため、区別する必要があります", Justification = "I want to characterize only the member of this key value")]
    [SuppressMessage("命名", "CA1707:識別子にはアンダースコアを指定しないでください", Justification = "平仮名、数字、半角英字解禁")]
    [SuppressMessage("SH", "CA1310:特定の文化圏に対応するために、大文字小文字を区別しない比較を行うには、StringComparison を指定してください", Justification = "使用対象外")]
    internal static class EnumHelper
    {
        /// <summary>
        /// The static fields of an enum type are its declared members. Each field's value becomes
        /// the key, and the selector receives the field's TAttribute, which is null when the member
        /// has no such attribute. Members that share a numeric value produce the same key, and
        /// skipDuplicates is passed along with them.
        /// </summary>
        private static IDictionary<TEnum, TValue> ToAttributeValueDictionary<TEnum, TAttribute, TValue>(Func<TAttribute, TValue> selector, bool skipDuplicates) where TEnum : struct, Enum where TAttribute : Attribute
            => Collections.Enumerable.ToDictionary(
                typeof(TEnum).GetFields().Where((entry) => entry.IsStatic),
                field => (TEnum)field.GetValue(null)!, // ナル許容参照型関連： static フィールドの戻り値は null である場合がない。
                field => selector((TAttribute?)Attribute.GetCustomAttribute(field, typeof(TAttribute))!), // ナル許容参照型関連： static フィールドの戻り値を含めるので null を認容する。
                null, skipDuplicates);

        /// <summary>
        /// Calls the general overload with skipDuplicates set to false.
        /// </summary>
        private static IDictionary<TEnum, TValue> ToAttributeValueDictionary<TEnum, TAttribute, TValue>(Func<TAttribute, TValue> selector)
                where TEnum : struct, Enum
                where TAttribute : Attribute
            => ToAttributeValueDictionary<TEnum, TAttribute, TValue>(selector, false);

        /// <summary>
        /// The selector returns the attribute itself, so members without the attribute map to null.
        /// </summary>
        public static IDictionary<TEnum, TAttribute> ToAttributeDictionary<TEnum, TAttribute>()
                where TEnum : struct, Enum
                where TAttribute : Attribute
            => ToAttributeValueDictionary<TEnum, TAttribute, TAttribute>(attr => attr);

        /// <summary>
        /// The attr?. guard maps members without a DescriptionAttribute to a null description.
        /// </summary>
        public static IDictionary<TEnum, string> ToDescriptionDictionary<TEnum>(bool skipDuplicates)
                where TEnum : struct, Enum
            => ToAttributeValueDictionary<TEnum, DescriptionAttribute, string>(attr => attr?.Description!, skipDuplicates);

        public static IDictionary<TEnum, string> ToDescriptionDictionary<TEnum>()
                where TEnum : struct, Enum
            => ToDescriptionDictionary<TEnum>(false);

        /// <summary>
        /// True only when every bit of flag is set. For example, flags 0b0110 with flag 0b0100
        /// gives true, and a flag of 0 always gives true.
        /// </summary>
        public static bool HasFlag(int flags, int flag)
            => (flags & flag) == flag;

        /// <summary>
        /// For example, SetFlag(0b0110, 0b0010, false) gives 0b0100, while passing true ORs the bit
        /// in.
        /// </summary>
        public static int SetFlag(int flags, int flag, bool value)
            => value ? flags | flag : flags & ~flag;

        /// <summary>
        /// Counts every declared member, so two names with the same value are counted separately.
        /// </summary>
        public static int GetLength<TEnum>() where TEnum : struct, Enum
            => GetValues<TEnum>().Length;

        public static TEnum[] GetValues<TEnum>() where TEnum : struct, Enum
            => (TEnum[])Enum.GetValues(typeof(TEnum));

        /// <summary>
        /// Enum.GetName returns null for a value with no declared member, such as a combination of
        /// flags, even though the return type says string.
        /// </summary>
        public static string GetName<TEnum>(this TEnum value) where TEnum : struct, Enum
            => Enum.GetName(typeof(TEnum), value)!; // ナル許容参照型関連：戻り値の値は null を返さない。

        /// <summary>
        /// Reads the cached dictionary, so an undeclared value such as a cast integer is not a key
        /// and the indexer throws KeyNotFoundException.
        /// </summary>
        public static string GetDescription<TEnum>(this TEnum enumValue) where TEnum : struct, Enum
            => EnumDescription<TEnum>.Instance.descriptions[enumValue];

        /// <summary>
        /// 制定した <see cref="Enum"/> が、制定した型 <see cref="Attribute"/> を保有してるか照会します。
        /// </summary>
        /// <typeparam name="TEnum">(具象 <see cref="Enum"/> 必須) 列挙型</typeparam>
        /// <typeparam name="TAttribute">(具象 <see cref="Attribute"/> 必須) 属性型</typeparam>
        /// <returns><see cref="KeyValuePair{TKey, TValue}"/> の列挙型。Key には <typeparamref name="TEnum"/>、 Value には <typeparamref name="TAttribute"/> が格納されます。</returns>
        public static IEnumerable<KeyValuePair<TEnum, TAttribute?>> GetCustomAttribute<TEnum, TAttribute>() where TEnum : struct, Enum where TAttribute : Attribute
            => GetValues<TEnum>().Select(key => new KeyValuePair<TEnum, TAttribute?>(key, TypeExtensions.GetDeclaredFieldCustomAttribute<TAttribute>(typeof(TEnum), GetName(key))));

        /// <summary>
        /// 制定した <see cref="Enum"/> が、制定した型 <see cref="Attribute"/> を保有してるか照会します。
        /// </summary>
        /// <typeparam name="TEnum">(具象 <see cref="Enum"/> 必須) 列挙型</typeparam>
        /// <typeparam name="TAttribute">(具象 <see cref="Attribute"/> 必須) 属性型</typeparam>
        /// <returns><see cref="KeyValuePair{TKey, TValue}"/> の列挙型。Key には <typeparamref name="TEnum"/>、 Value には <typeparamref name="TAttribute"/> の列挙型が格納されます。</returns>
        public static IEnumerable<KeyValuePair<TEnum, IEnumerable<TAttribute>>> GetCustomAttributes<TEnum, TAttribute>() where TEnum : struct, Enum where TAttribute : Attribute
            => GetValues<TEnum>().Select(key => new KeyValuePair<TEnum, IEnumerable<TAttribute>>(key, TypeExtensions.GetDeclaredFieldCustomAttributes<TAttribute>(typeof(TEnum), GetName(key))));

        /// <summary>
        /// <see cref="Enum"/> の値とその値に対する <see cref="DescriptionAttribute.Description"/> のディクショナリが格納されます。
        /// </summary>
        /// <typeparam name="TEnum">(具象 <see cref="Enum"/> 必須) 列挙型</typeparam>
        [SuppressMessage("カプセル化", "CA1822:メンバーを static に設定します", Justification = "<保留中>")]
        private sealed class EnumDescription<TEnum> where TEnum : struct, Enum
        {
            /// <summary>
            /// Built once per TEnum when Instance is first touched. Each value maps to its
            /// Description text, or to its ToString() result when it has no DescriptionAttribute.
            /// </summary>
            public readonly IDictionary<TEnum, string> descriptions
                = GetCustomAttribute<TEnum, DescriptionAttribute>().ToDictionary(
                    valueAndAttribute => valueAndAttribute.Key,
                    valueAndAttribute => valueAndAttribute.Value?.Description ?? valueAndAttribute.Key.ToString());

            /// <summary>
            /// The private constructor makes Instance the only object; the runtime's type
            /// initializer creates it once per closed generic type.
            /// </summary>
            private EnumDescription() { } // ReSharper disable once UnusedMember.Local
            public static readonly EnumDescription<TEnum> Instance = new();
        }
    }
}
