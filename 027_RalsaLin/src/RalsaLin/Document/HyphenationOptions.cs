using System;
using System.Diagnostics;
using System.Linq;
using RalsaLin.Pagination;

namespace RalsaLin.Document {
	/// <summary>
	/// Specifies hyphenation settings to control the document layout. 
	/// </summary>
	public sealed class HyphenationOptions {
		/// <summary>
		/// Defaults to 0. The public setter limits it to the range 0..32767.
		/// </summary>
		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		internal int consecutiveHyphensLimit;
		/// <summary>
		/// Gets or sets whether to enable automatic hyphenation.
		/// </summary>
		public bool AutoHyphenation { get; set; }
		/// <summary>
		/// Gets or sets whether to hyphenate words in all caps.
		/// </summary>
		public bool HyphenateCaps { get; set; }
		/// <summary>
		/// Defaults to 18. Clone copies this field directly, bypassing the setter's non-negative
		/// check.
		/// </summary>
		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		internal double hyphenationZone = 18;
		public HyphenationOptions() {
			AutoHyphenation = false;
			HyphenateCaps = true;
		}
		/// <summary>
		/// Gets or sets the limit on consecutive lines that would end with a hyphen.
		/// </summary>
		/// <exception cref="ArgumentOutOfRangeException">The value to set is out of range.</exception>
		public int ConsecutiveHyphensLimit {
			get { return consecutiveHyphensLimit; }
			set {
				// The upper bound is short.MaxValue (32767), so any stored value also fits in a
				// 16-bit signed integer.
				if(value < 0 || value > short.MaxValue)
					throw new ArgumentOutOfRangeException("Consecutive hyphens limit can only be between 0 and 32767.");
				consecutiveHyphensLimit = value;
			}
		}
		/// <summary>
		/// Gets or sets the value of the Hyphenation Zone, which specifies the maximum distance from the right edge of a text line that a line can be broken without justification.
		/// </summary>
		/// <exception cref="ArgumentOutOfRangeException">The value to set is less than zero.</exception>
		public double HyphenationZone {
			get { return hyphenationZone; }
			set {
				if(value < 0)
					throw new ArgumentOutOfRangeException("value", value, Messages.ValueNeedsToBeGreaterOrEqual(0));
				hyphenationZone = value;
			}
		}
		/// <summary>
		/// Creates a new copy of hyphenation options.
		/// </summary>
		public HyphenationOptions Clone() {
			// The backing fields are copied directly, so the clone does not revalidate the values.
			return new HyphenationOptions() {
				AutoHyphenation = AutoHyphenation,
				consecutiveHyphensLimit = this.consecutiveHyphensLimit,
				hyphenationZone = hyphenationZone,
				HyphenateCaps = HyphenateCaps
			};
		}
	}
}
