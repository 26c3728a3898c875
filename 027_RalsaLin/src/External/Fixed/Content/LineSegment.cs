/*
 * Straight path segment to an end point; IsLine returns true and ToString prints the end point
 * with invariant culture.
 */
using System.Globalization;


namespace External.Fixed.Content
{
	internal sealed class LineSegment: PathSegment
	{

		public LineSegment( Point endPoint ): base( endPoint )
		{
		}


		public override bool IsLine
		{
			get { return true; }
		}


		public override string ToString()
		{
			return string.Format( CultureInfo.InvariantCulture, "Line {0}", this.EndPoint );
		}
	}
}
