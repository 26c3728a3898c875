/*
 * Pairs a length with a value of any type, read-only once built.
 */
namespace  RalsaLin.Drawing.Text.Formatting
{
	internal readonly struct TextSpan<T>
	{
		public  int Length { get; }

		public  T   Value { get; }

		internal TextSpan(int length, T value)
		{
			Length  = length;
			Value   = value;
		}
	}
}
