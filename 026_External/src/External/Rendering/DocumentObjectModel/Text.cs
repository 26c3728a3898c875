namespace External.Rendering.DocumentObjectModel
{
	/// <summary>
	/// Represents a piece of formatted text.
	/// </summary>
	internal sealed class Text : DocumentObject
	{
		private string content;

		/// <summary>
		/// Initializes a new instance of the <see cref="Text"/> class.
		/// </summary>
		/// <param name="content">The content of the text element.</param>
		/// <param name="isBreakBefore">A value indicating whether the break defined at the
		/// beginning of the text element should be honored while rendering the text.</param>
		public Text(string content, bool isBreakBefore)
		{
			// The content is stored as given, so null or an empty string is kept and later
			// returned by ToString.
			this.content = content;
			this.IsBreakBefore = isBreakBefore;
		}

		/// <summary>
		/// Gets or sets the text of the element.
		/// </summary>
		public string Content
		{
			get
			{
				return this.content;
			}
			set
			{
				this.content = value;
			}
		}

		/// <summary>
		/// Gets a value indicating whether the break defined at the beginning of
		/// the text element should be honored while rendering the text.
		/// </summary>
		public bool IsBreakBefore { get; private set; }

		/// <summary>
		/// Tests whether the given character is a hyphen or similar sign.
		/// </summary>
		/// <param name="c">The character to test.</param>
		/// <returns>True if the given character is a dash, hyphen or similar sign.</returns>
		public static bool IsEastAsianChar(char c)
		{
			// Source: http://www.microsoft.com/typography/otspec/ttochar.htm (visited 2011-01-21)
			return ('\uFE32' <= c && c <= '\uFE33') /* PRESENTATION FORM FOR VERTICAL DASH / ENDASH */
			|| ('\uFE58' <= c && c <= '\uFE58') /* SMALL EM DASH */
			|| ('\uFE63' <= c && c <= '\uFE63') /* SMALL HYPHEN-MINUS */
			|| ('\uFF0D' <= c && c <= '\uFF0D') /* FULLWIDTH HYPHEN-MINUS */
			|| ('\u30A0' <= c && c <= '\u30A0') /* KATAKANA-HIRAGANA DOUBLE HYPHEN */
			|| ('\u2013' <= c && c <= '\u2015'); /* EN DASH, EM QUADRUPLE DASH */
		}

		/// <inheritdoc/>
		public override string ToString()
		{
			// Returns the raw content, which can be null when the text was built or set with null.
			return this.content;
		}
	}
}
