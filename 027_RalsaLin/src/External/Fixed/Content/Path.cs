/*
 * Path geometry built by calls that work on the last figure through Figures.GetOrAdd. BeginFigure
 * starts or reuses a figure, AppendLine and AppendBezier add segments to it, and CloseFigure marks
 * it closed. AppendRectangle adds a separate closed figure, and the stroke, fill and fill-rule
 * flags are set independently.
 */
using System.Diagnostics;
using System.Diagnostics.CodeAnalysis;
using System.Globalization;


namespace External.Fixed.Content
{
	[DebuggerDisplay("{ToString(),nq}")]
	[DebuggerTypeProxy(typeof(PathDebugView))]
	internal sealed class Path
	{
		public PathFigureCollection Figures { get; private set; }


		public bool IsStroked { get; set; }


		public bool IsFilled { get; set; }


		public bool IsNonZeroFillRule { get; set; }


		public Path()
		{
			this.Figures = new PathFigureCollection();
		}


		public bool IsPainted
		{
			get { return this.IsStroked || this.IsFilled; }
		}


		public void BeginFigure( Point startPoint )
		{
			PathFigure figure = this.Figures.GetOrAdd();

			// A figure with no segments yet only has its start point replaced, so repeated moves
			// leave no empty figures behind.
			if ( figure.Segments.Count == 0 )
			{
				figure.StartPoint = startPoint;
			}
			else
			{
				this.Figures.Add( new PathFigure( startPoint ) );
			}
		}


		public void AppendLine( Point endPoint )
		{
			this.Figures.GetOrAdd().Segments.Add( new LineSegment( endPoint ) );
		}


		public void AppendBezier( Point? controlPoint1, Point? controlPoint2, Point endPoint )
		{
			PathFigure figure = this.Figures.GetOrAdd();

			// A missing first control point defaults to the figure's current end point, and a
			// missing second one defaults to the segment's end point.
			figure.Segments.Add( new BezierSegment( controlPoint1 ?? figure.EndPoint, controlPoint2 ?? endPoint, endPoint ) );
		}


		public void CloseFigure()
		{
			PathFigure figure = this.Figures.Last;

			if ( figure != null )
			{
				figure.IsClosed = true;
			}
		}


		public void AppendRectangle( Point startPoint, double width, double height )
		{
			// For start (10,20), width 5 and height 3, the corners are (10,20), (15,20), (15,23)
			// and (10,23). The edge back to the start comes from IsClosed.
			Point endPoint = new Point( startPoint.X + width, startPoint.Y + height );

			this.Figures.Add( new PathFigure( startPoint )
			{
				Segments = { new LineSegment( new Point( endPoint.X, startPoint.Y ) ), new LineSegment( endPoint ), new LineSegment( new Point( startPoint.X, endPoint.Y ) ) },
				IsClosed = true
			} );
		}


		public override string ToString()
		{
			return string.Format( CultureInfo.InvariantCulture, "IsStroked = {0}, IsFilled = {1}, IsNonZeroFillRule = {2}", this.IsStroked, this.IsFilled, this.IsNonZeroFillRule );
		}

	}
}
