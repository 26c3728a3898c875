/*
 * Keeps one Width per table column next to a parallel array of used column sizes, and computes
 * sums, counts, maximums and assignments over them. Both arrays have the length given at
 * construction and share the same column index. Every sum, count and Used assignment goes through
 * the private helpers CountSum and Set. Each helper walks an index range and can filter it with a
 * predicate on the column's Width. Width entries change through the indexer or the span-based Set,
 * and Used entries through SetUsed and ScaleUsed.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using RalsaLin.Office.Drawing;
using RalsaLin.Office.Collections;

namespace External.Rendering.Tables
{
	sealed class ColumnWidthCollection
	{
		readonly Width[] widths;
		public double[] Used { get; private set; }

		public ColumnWidthCollection(int length)
		{
			widths = new Width[length];
			Used = new double[length];
		}

		public Width this[int index]
		{
			get { return widths[index]; }
			set	{ widths[index] = value; }
		}

		public double Sum(Converter<Width, double> converter)
		{
			double sum; CountSum<Width>(0, widths.Length, null, i => converter(this[i]), out sum); return sum;
		}

		public double Sum(int column, int mergeRight, Converter<Width, double> converter)
		{
			// The span is inclusive, so the length is mergeRight + 1; for example, column 2 with
			// mergeRight 1 sums columns 2 and 3.
			double sum; CountSum<Width>(column, mergeRight + 1, null, i => converter(this[i]), out sum); return sum;
		}

		public double Max(Predicate<Width> match, Converter<Width, double> converter, double max)
		{
			foreach (var w in widths)
				if (match(w))
					max = Math.Max(max, converter(w));
			return max;
		}

		public double SumUsed()
		{
			double sum; CountSum<double>(0, Used.Length, null, i => Used[i], out sum); return sum;
		}

		public double ScaleUsed(double factor)
		{
			// Scales each used size but never below that column's Padding, and returns the new
			// total; for example, Used 10, factor 0.5 and padding 8 give 8.
			return Set(Used, 0, Used.Length, null,
				i => Math.Max(this[i].Padding, Used[i]*factor),
				w => w);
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
		/// True when at most one column in the span is unset. For example, mergeRight 2 with one
		/// unset column gives 2 set columns, which is at least 2, so the result is true and that
		/// column's index is reported. A second unset column returns false with -1.
		/// </summary>
		public bool IsSet(int column, int mergeRight, out int singleNotSetColumn)
		{
			singleNotSetColumn = -1;
			var numberOfSetElements = 0;
			for (int i = column, li = column + mergeRight; i <= li; ++i)
				if (this[i].IsSet)
					++numberOfSetElements;
				else if (singleNotSetColumn == -1)
					singleNotSetColumn = i;
				else
				{
					singleNotSetColumn = -1;
					return false;
				}

			return numberOfSetElements >= mergeRight;
		}

		public bool Set(int column, int mergeRight, Converter<Width, Width> converter)
		{
			// We want to set the most right unset column.
			for (int i = column + mergeRight; i >= column; --i)
			{
				var w = this[i];
				if (!w.IsSet)
				{
					this[i] = converter(w);
					return true;
				}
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

		static int CountSum<T>(int offset, int length, Predicate<int> match, Converter<int, double> converter, out double sum)
		{
			var count = 0;
			sum = 0;
			for (int i = offset, li = offset + length; i < li; ++i)
				if (match == null || match(i))
				{
					++count;
					sum += converter(i);
				}

			return count;
		}

		/// <summary>
		/// Converter results are written only at matched indexes, but the returned sum covers every
		/// index in the range, unchanged entries included.
		/// </summary>
		static double Set<T>(IList<T> list, int offset, int length,
							 Predicate<int> match, Converter<int, T> converter, Converter<T, double> sumConverter)
		{
			double sum = 0;
			for (int i = offset, li = offset + length; i < li; ++i)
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
