using System;
using System.Diagnostics;

namespace RalsaLin.Office.Document
{
	/// <summary>
	/// <para>Handles the hyphenation settings for the document.</para>
	/// </summary>
	public sealed class HyphenationOptions
	{
		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		internal int consecutiveHyphensLimit;

		/// <summary>
		/// <para>Initializes new instance of the <see cref="HyphenationOptions"/> class.</para>
		/// </summary>
		public HyphenationOptions()
		{
			// Automatic hyphenation is off and capital words are hyphenated unless the caller
			// changes this.
			this.AutoHyphenation = false;
			this.HyphenateCaps = true;
		}

		/// <summary>
		/// <para>Gets or sets value that indicates whether the automatic
		/// hyphenation is turned on for the document or not.</para>
		/// 	<para>
		/// Following codes handle the hyphenation of a paragraph explicitly and do not depend on the value of this property.
		/// </para>
		/// 
		/// <para>1. Print.</para>
		/// 	<para>
		/// document.GetPaginator().Write(printDocument); // Note: does not include watermark elements.
		/// </para>
		/// <para>2. WPF visual.</para>
		/// 	<para>document.CreateWpfVisual(); // Note: includes watermark elements.</para>
		///  <para> 3. Save paragraph content explicitly.</para>
		/// 	<para>
		/// document.Sections[0].Blocks[0].SaveToImage(...);
		/// </para>
		/// <para>
		/// document.Sections[0].Blocks[0].Save(...);
		/// </para>
		/// <para>
		/// document.Sections[0].Blocks[0].Print(...);
		/// </para>
		/// <para>
		/// document.Sections[0].Blocks[0].GetModel();
		/// </para>
		/// 	<para>
		/// Default value is <b>false</b>.
		/// </para>
		/// </summary>
		public bool AutoHyphenation { get; set; }

		/// <summary>
		/// <para>Hyphenates only words containing all capitals.</para>
		///     <para>
		/// Set the value of this property to <b>true</b> to hyphenate only
		///         fully capitalized words, or to <b>false</b> to hyphenate
		///         fully capitalized words, as well as words whose first letter
		///         is capitalized.
		/// </para>
		/// <para>Default value is <b>true</b>.</para>
		/// </summary>
		public bool HyphenateCaps { get; set; }

		/// <summary>
		/// <para>Gets or sets the consecutive hyphens limit.</para>
		///     <para>
		/// Gets or sets the value that defines the number of consecutive
		///     lines with a trailing hyphen allowed when you use automatic   hyphenation.
		/// </para>
		/// </summary>
		/// <exception cref="ArgumentOutOfRangeException">
		/// <para><paramref name="ConsecutiveHyphensLimit"/> is below zero.</para>
		/// - or -
		/// <para><paramref name="value"/> is above 32767.</para>
		/// </exception>
		public int ConsecutiveHyphensLimit
		{
			get { return this.consecutiveHyphensLimit; }
			set
			{
				// The upper bound of 32767 is the largest 16-bit signed value; zero is allowed and
				// passes the check.
				if (value < 0 || value > 32767)
					throw new ArgumentOutOfRangeException("Consecutive hyphens limit can only be between 0 and 32767.");

				this.consecutiveHyphensLimit = value;
			}
		}
		[System.Diagnostics.DebuggerBrowsable(System.Diagnostics.DebuggerBrowsableState.Never)]
		internal double hyphenationZone = 18;

		/// <summary>
		/// <para>Gets or sets the value in twentieths of a point (1/1440 inch) that defines the width of the hyphenation zone.</para>
		/// <para>The width of the hyphenation zone is the distance from the right indent to the last hyphen (-) in the line, if the paragraph is justified.</para>
		/// <para>Specify a greater hyphenation zone for less jagged right borders, but more unjustified type.</para>
		/// <para>Specify a smaller hyphenation zone for more jagged right borders, but less unjustified type.</para>
		/// <para>Default value is 0.25 inches (0.6 centimeters).</para>
		/// </summary>
		/// <exception cref="ArgumentOutOfRangeException">
		/// <para>The specified value is less than zero.</para>
		/// </exception>
		public double HyphenationZone
		{
			get { return this.hyphenationZone; }
			set
			{
				// Zero is allowed; only negative values are rejected, and NaN passes this check
				// because comparisons with NaN are false.
				if (value < 0)
					throw new ArgumentOutOfRangeException("value", value, Messages.ValueNeedsToBeGreaterOrEqual(0));

				this.hyphenationZone = value;
			}
		}

		/// <summary>
		/// <para>Creates a new <see cref="HyphenationOptions"/> with the same
		/// characteristics as this <see cref="HyphenationOptions"/>.
		/// </para>
		///     <para>
		/// Returns a new <see cref="HyphenationOptions"/> object with  the
		/// same characteristics as this <see cref="HyphenationOptions"/>  object.
		///     </para>
		/// </summary>
		/// <returns>
		/// <para>A <see cref="HyphenationOptions"/> with the same
		/// characteristics as this instance.
		/// </para>
		/// </returns>
		public HyphenationOptions Clone()
		{
			// The internal fields are set directly, so the clone skips the property range checks;
			// every value is a scalar, so nothing is shared with the source.
			return new HyphenationOptions
			{
				// scalar members
				AutoHyphenation = this.AutoHyphenation,
				consecutiveHyphensLimit = this.consecutiveHyphensLimit,
				hyphenationZone = this.hyphenationZone,
				HyphenateCaps = this.HyphenateCaps,
			};
		}
	}
}
