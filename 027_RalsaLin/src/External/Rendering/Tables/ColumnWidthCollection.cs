/*
 * Tracks table column widths as an array of Width entries plus a parallel Used array of doubles,
 * both sized once by the constructor. The public helpers sum, count, scale or assign over the
 * whole table or over a merged span. A span is a start column plus mergeRight further columns. Two
 * private loops, CountSum and Set, do the iteration, and a null predicate makes them take every
 * index. Set, SetUsed and ScaleUsed write into the arrays; the Sum, Max and Count methods only
 * read them.
 */
using System;
using System.Collections.Generic;
using System.Linq;

namespace External.Rendering.Tables
{
	internal sealed class ColumnWidthCollection
	{
		private readonly Width[] widths;

		public double[] Used { get; private set; }

		/// <summary>
		/// Both arrays get the same length, so every index valid for widths is valid for Used.
		/// </summary>
		public ColumnWidthCollection(int length)
		{
			widths = new Width[length];
			Used = new double[length];
		}

		public Width this[int index]
		{
			get { return widths[index]; }
			set { widths[index] = value; }
		}

		public double Sum(Converter<Width, double> converter)
		{
			double sum;
			CountSum<Width>(0, widths.Length, null, i => converter(this[i]), out sum);
			return sum;
		}

		/// <summary>
		/// A span covers mergeRight + 1 columns, so column 2 with mergeRight 1 sums columns 2 and
		/// 3.
		/// </summary>
		public double Sum(int column, int mergeRight, Converter<Width, double> converter)
		{
			double sum;
			CountSum<Width>(column, mergeRight + 1, null, i => converter(this[i]), out sum);
			return sum;
		}

		/// <summary>
		/// The max argument acts as a floor: if no column matches, it comes back unchanged.
		/// </summary>
		public double Max(Predicate<Width> match, Converter<Width, double> converter, double max)
		{
			foreach (var col in widths)
				if (match(col))
					max = Math.Max(max, converter(col));
			return max;
		}

		public double SumUsed()
		{
			double sum;
			CountSum<double>(0, Used.Length, null, i => Used[i], out sum);
			return sum;
		}

		/// <summary>
		/// Each used width is multiplied by factor but never drops below that column's padding, and
		/// the new total is returned. For example, 40 scaled by 0.5 with padding 25 becomes 25.
		/// </summary>
		public double ScaleUsed(double factor)
		{
			return Set(Used, 0, Used.Length, null, i => Math.Max(this[i].Padding, Used[i] * factor), w => w);
		}

		public int CountSum(Predicate<Width> match, Converter<Width, double> converter, out double sum)
		{
			return CountSum<Width>(0, widths.Length, i => match(this[i]), i => converter(this[i]), out sum);
		}

		public int CountSumUsed(Predicate<Width> match, out double sum)
		{
			return CountSum<double>(0, Used.Length, i => match(this[i]), i => Used[i], out sum);
		}

		/// <summary>
		/// Returns false as soon as a second unset column is found in the span. With at most one
		/// unset column, setCount is at least mergeRight, so the result is true. For columns 2..4
		/// with only column 3 unset, singleNotSetColumn is 3 and the result is true; with all set
		/// it is -1 and true.
		/// </summary>
		public bool IsSet(int column, int mergeRight, out int singleNotSetColumn)
		{
			singleNotSetColumn = -1;
			var setCount = 0;
			for (var i = column; i <= column + mergeRight; i++)
			{
				if (this[i].IsSet)
					setCount++;
				else
				{
					if (singleNotSetColumn == -1)
						singleNotSetColumn = i;
					else
					{
						singleNotSetColumn = -1;
						return false;
					}
				}
			}
			return setCount >= mergeRight;
		}

		public bool Set(int column, int mergeRight, Converter<Width, Width> converter)
		{
			// Iterate from right because the last column will not have a column divider:
			for (int i = column + mergeRight; i >= column; i--)
			{
				var width = this[i];
				if (width.IsSet) 
					continue;

				this[i] = converter(width);
				return true;
			}
			return false;
		}

		public double SetUsed(Predicate<Width> match, Converter<Width, double> converter)
		{
			return Set(Used, 0, Used.Length, i => match(this[i]), i => converter(this[i]), w => w);
		}

		public double SetUsed(Converter<Width, double> converter)
		{
			return Set(Used, 0, Used.Length, null, i => converter(this[i]), w => w);
		}

		private static int CountSum<T>(int offset, int length, Predicate<int> match, Converter<int, double> converter, out double sum)
		{
			var setCount = 0;
			sum = 0d;
			for (var i = offset; i < offset + length; i++)
			{
				if (match == null || match(i))
				{
					setCount++;
					sum += converter(i);
				}
			}
			return setCount;
		}

		/// <summary>
		/// Writes converter results only at matching indices, but the sum covers every index in the
		/// range, including ones left unchanged.
		/// </summary>
		private static double Set<T>(IList<T> list, int offset, int length, Predicate<int> match, Converter<int, T> converter, Converter<T, double> sumConverter)
		{
			var sum = 0d;
			for (var i = offset; i < offset + length; i++)
			{
				if (match == null || match(i))
					list[i] = converter(i);
				if (sumConverter != null)
					sum += sumConverter(list[i]);
			}
			return sum;
		}
	}
}
