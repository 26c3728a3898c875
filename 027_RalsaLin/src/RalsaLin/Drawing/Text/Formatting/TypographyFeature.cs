/*
 * Pairs a feature tag with a numeric value. Equality and hashing use both tag and value, while
 * ordering compares only the tag, so features can be sorted or searched by tag alone, including
 * against a bare tag.
 */
using System;

namespace  RalsaLin.Drawing.Text.Formatting
{
	internal readonly struct TypographyFeature : IEquatable<TypographyFeature>, IComparable<TypographyFeature>, IComparable<TypographyFeatureTag>
	{
		public TypographyFeatureTag Tag { get; }
		public uint Value { get; }

		/// <summary>
		/// A feature given only a tag is switched on with value 1.
		/// </summary>
		public TypographyFeature(TypographyFeatureTag tag)
		{
			Tag		= tag;
			Value	= 1;
		}

		public TypographyFeature(TypographyFeatureTag tag, uint value)
		{
			Tag		= tag;
			Value	= value;
		}

		public override string ToString()
		{
			// Value 1 prints as the bare tag: liga with 1 gives "liga", with 3 gives "liga=3".
			if (this.Value != 1)
			{
				return this.Tag.ToString() + "=" + this.Value.ToString();
			}

			return this.Tag.ToString();
		}

		public override bool Equals(object obj)
		{
			if (!(obj is TypographyFeature))
			{
				return false;
			}

			return Equals((TypographyFeature)obj);
		}

		public bool Equals(TypographyFeature other)
		{
			return this.Tag == other.Tag && this.Value == other.Value;
		}

		public override int GetHashCode()
		{
			return this.Tag.GetHashCode() ^ this.Value.GetHashCode();
		}

		/// <summary>
		/// Ignores Value, so two features with the same tag compare as 0 even when Equals returns
		/// false.
		/// </summary>
		public int CompareTo(TypographyFeature other)
		{
			return CompareTo(other.Tag);
		}

		public int CompareTo(TypographyFeatureTag other)
		{
			if (this.Tag < other)
			{
				return -1;
			}

			if (this.Tag > other)
			{
				return 1;
			}

			return 0;
		}

		public static bool operator == (TypographyFeature first, TypographyFeature second)
		{
			return first.Equals(second);
		}

		public static bool operator != (TypographyFeature first, TypographyFeature second)
		{
			return !(first == second);
		}
	}
}
