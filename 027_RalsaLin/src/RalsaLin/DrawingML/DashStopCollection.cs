/*
 * Exposes the current dash pattern of an IDashStopCollectionProvider as a list of DashStop,
 * whether the pattern is a preset or custom. For a preset, reads come from a fixed static table.
 * For Custom, they come from a collection cached against the provider. Any edit first turns a
 * preset into a Custom pattern, seeding the cache with the preset's stops, and then applies the
 * change through the provider.
 */
using RalsaLin.Caching;
using System;
using System.Collections;
using System.Collections.Generic;
using System.Diagnostics;
using System.Linq;

namespace RalsaLin.DrawingML
{
	[DebuggerDisplay("Count = {Count}")]
	internal sealed class DashStopCollection : IEnumerable<DashStop>, IEnumerable
	{
		/// <summary>
		/// Rows are indexed by the preset dash type's integer value, so their order must match the
		/// LineFormatDataDashType enum. For example, row 3 is a 4-long dash with a 3 gap, followed
		/// by a 1-long dash with a 3 gap.
		/// </summary>
		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		private static readonly DashStop[][] presetDashes = new DashStop[][]
		{
			new DashStop[] { new DashStop(1.0, 0.0) },
			new DashStop[] { new DashStop(1.0, 3.0) },
			new DashStop[] { new DashStop(4.0, 3.0) },
			new DashStop[] { new DashStop(4.0, 3.0), new DashStop(1.0, 3.0) },
			new DashStop[] { new DashStop(8.0, 3.0) },
			new DashStop[] { new DashStop(8.0, 3.0), new DashStop(1.0, 3.0) },
			new DashStop[] { new DashStop(8.0, 3.0), new DashStop(1.0, 3.0), new DashStop(1.0, 3.0) },
			new DashStop[] { new DashStop(1.0, 1.0) },
			new DashStop[] { new DashStop(3.0, 1.0) },
			new DashStop[] { new DashStop(3.0, 1.0), new DashStop(1.0, 1.0) },
			new DashStop[] { new DashStop(3.0, 1.0), new DashStop(1.0, 1.0), new DashStop(1.0, 1.0) }
		};

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		private readonly IDashStopCollectionProvider provider;

		public int Count => Items.Count;

		[DebuggerBrowsable(DebuggerBrowsableState.RootHidden)]
		private DashStop[] DebugView => this.ToArray();

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		internal LineFormatDataDashType? DashType
		{
			get
			{
				return provider.DashType;
			}
			private set
			{
				provider.DashType = value;
			}
		}

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		internal IList<DashStop> Items
		{
			get
			{
				// There are three cases. No dash type gives an empty list. Custom gives the cached
				// collection, or an empty list if nothing is cached yet. Any other value gives the
				// preset's shared row.
				LineFormatDataDashType? dashType = DashType;
				if (dashType.HasValue)
				{
					if (dashType.GetValueOrDefault() == LineFormatDataDashType.Custom)
					{
						IList<DashStop> data = CachingHelper.GetData<ValueTypeCollection<DashStop>>(provider);
						return data ?? Empty<DashStop>.Array;
					}
					return presetDashes[(int)(object)dashType.Value];
				}
				return Empty<DashStop>.Array;
			}
		}

		internal DashStopCollection(IDashStopCollectionProvider provider)
		{
			this.provider = provider;
		}

		/// <summary>
		/// The change is applied in a fixed order: switch to Custom, seed the cache, then apply the
		/// edit. If the preset row were not copied into the cache, the edit would start from an
		/// empty or stale list. Tracing RemoveAt(0) on preset row 1: the dash type becomes Custom,
		/// the cache holds a copy of [(1, 3)], and the removal leaves an empty custom list.
		/// </summary>
		private void SetData<TValue>(Action<ValueTypeCollection<DashStop>, TValue> action, TValue value)
		{
			// The prior dash type is captured before it is overwritten, because seeding depends on
			// what the pattern was.
			LineFormatDataDashType? dashType = DashType;
			LineFormatDataDashType? lineFormatDataDashType = dashType;
			LineFormatDataDashType lineFormatDataDashType2 = LineFormatDataDashType.Custom;
			if (!(lineFormatDataDashType.GetValueOrDefault() == lineFormatDataDashType2 && lineFormatDataDashType.HasValue))
			{
				DashType = LineFormatDataDashType.Custom;
			}
			// Only a preset's stops are copied in; Custom stops are already in the provider's cache.
			if (dashType.HasValue && dashType.Value != LineFormatDataDashType.Custom)
			{
				CachingHelper.SetData(provider, new ValueTypeCollection<DashStop>(presetDashes[(int)(object)dashType.Value]));
			}
			provider.SetData(action, value);
		}

		public void Insert(int index, DashStop dashStop)
		{
			// The index and stop are packed into one tuple, because SetData passes a single
			// argument to the action. No bounds check is made here.
			SetData((ValueTypeCollection<DashStop> c, Tuple<int, DashStop> t) =>
			{
				c.Insert(t.Item1, t.Item2);
			}, Tuple.Create(index, dashStop));
		}

		public void RemoveAt(int index)
		{
			// The bounds are checked against the current Count, which for a preset is the length
			// of its row, before anything is converted to Custom.
			if (index < 0 || index >= Count)
			{
				throw new ArgumentOutOfRangeException("index", Messages.ArgumentOutOfRange(0, Count));
			}
			SetData(delegate(ValueTypeCollection<DashStop> c, int i)
			{
				c.RemoveAt(i);
			}, index);
		}

		public void Clear()
		{
			// The action needs no argument, so a null object is passed only to satisfy the SetData
			// signature.
			SetData(delegate(ValueTypeCollection<DashStop> c, object o)
			{
				c.Clear();
			}, (object)null);
		}

		public IEnumerator<DashStop> GetEnumerator()
		{
			return Items.GetEnumerator();
		}

		IEnumerator IEnumerable.GetEnumerator()
		{
			return GetEnumerator();
		}
	}
}
