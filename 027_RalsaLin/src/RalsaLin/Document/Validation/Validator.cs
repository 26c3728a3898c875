using System;
using System.IO;
using System.Linq;

namespace RalsaLin.Document.Validation
{
    /// <summary>
    /// Checks a value read from a binary record (e.g. the VBA project records) against what the
    /// format allows; a failed check throws <see cref="InvalidDataException"/> naming the field.
    /// </summary>
    internal abstract class Validator<T> where T : struct, IComparable<T>
    {
        protected Validator(string name)
        {
            Name = name;
        }

        public string Name { get; }

        public abstract bool Check(T value);

        public T Validate(T value)
        {
            if (!Check(value))
                throw new InvalidDataException("The value " + value + " of " + Name + " is not valid.");
            return value;
        }

        /// <summary>Only the given value is valid; it is also the value that is written.</summary>
        public sealed class Equal : Validator<T>
        {
            public Equal(string name, T value) : base(name)
            {
                Value = value;
            }

            public T Value { get; }

            public override bool Check(T value) => value.CompareTo(Value) == 0;
        }

        public sealed class OneOf : Validator<T>
        {
            public OneOf(string name, T[] values) : base(name)
            {
                Values = values;
            }

            public T[] Values { get; }

            public override bool Check(T value) => Values.Any(v => v.CompareTo(value) == 0);
        }

        public sealed class MaxInclusive : Validator<T>
        {
            private readonly T max;

            public MaxInclusive(string name, T max) : base(name)
            {
                this.max = max;
            }

            public override bool Check(T value) => value.CompareTo(max) <= 0;
        }

        public sealed class BetweenInclusive : Validator<T>
        {
            private readonly T min, max;

            public BetweenInclusive(string name, T min, T max) : base(name)
            {
                this.min = min;
                this.max = max;
            }

            public override bool Check(T value) => value.CompareTo(min) >= 0 && value.CompareTo(max) <= 0;
        }

        public sealed class Even : Validator<T>
        {
            public Even(string name) : base(name)
            {
            }

            public override bool Check(T value) => Convert.ToInt64(value) % 2 == 0;
        }

        public sealed class AlwaysValid : Validator<T>
        {
            public AlwaysValid(string name) : base(name)
            {
            }

            public override bool Check(T value) => true;
        }
    }

    internal static class ValidatorExtensions
    {
        public static T Validate<T>(this T value, Validator<T> validator) where T : struct, IComparable<T> => validator.Validate(value);

        public static bool Check<T>(this T value, Validator<T> validator) where T : struct, IComparable<T> => validator.Check(value);
    }
}
