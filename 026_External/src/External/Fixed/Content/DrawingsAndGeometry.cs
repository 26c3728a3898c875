/*
 * Models a tree of drawings for fixed-layout content along with the geometry they use. Group
 * drawings hold children in a collection, and GetContentDrawings flattens nested groups
 * depth-first into their content leaves. Matrix is an immutable affine transform in a b c d e f
 * form that maps a point as the row vector [x y 1]. Path builds figures in a set order:
 * BeginFigure first, then line or Bezier appends, then an optional CloseFigure. The debug view
 * classes let the debugger list the children of groups and paths.
 */
using System;
using System.Collections;
using System.Collections.Generic;
using System.Diagnostics;
using System.Linq;
using System.Text;

namespace External.Fixed.Content
{
    [DebuggerTypeProxy(typeof(GroupDrawingDebugView))]
    [DebuggerDisplay("{ToString(),nq}")]
    abstract class GroupDrawing : Drawing
    {
        DrawingCollection drawings;

        internal GroupDrawing()
        {
            // Every group starts with an empty collection, and the setter is private, so Drawings
            // is never null once it is built.
            this.Drawings = new DrawingCollection();
        }

        public DrawingCollection Drawings
        {
            get { return this.drawings; }
            private set { this.drawings = value; }
        }
        
        /// <summary>
        /// Walks the tree depth-first and yields content drawings in collection order, recursing
        /// into nested groups. Because this is an iterator, the NotSupportedException for any other
        /// drawing kind is thrown only when enumeration reaches that child.
        /// </summary>
        public IEnumerable<ContentDrawing> GetContentDrawings()
        {
            foreach (var d in this.Drawings)
            {
                if (d == null) continue;
                
                if (d is ContentDrawing)
                {
                    yield return d as ContentDrawing;
                }
                else if (d is GroupDrawing)
                {
                    var gd = d as GroupDrawing;
                    foreach (var child in gd.GetContentDrawings())
                    {
                        yield return child;
                    }
                }
                else
                {
                    throw new NotSupportedException();
                }
            }
        }

        static bool IsSpecialCharacter(TextDrawing x)
        {
            // Inclusive range, so this is true for exactly two values, 0xE000 and 0xE001.
            return 0xE000 <= x.CodeName && x.CodeName <= 0xE001;
        }
    }

    sealed class GroupDrawingDebugView
    {
        /// <summary>
        /// Hidden so the debugger shows only Count and the items, not the wrapped group a second
        /// time.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        readonly GroupDrawing group;

        public GroupDrawingDebugView(GroupDrawing group)
        {
            this.group = group;
        }

        public int Count
        {
            get { return this.group.Drawings.Count; }
        }

        /// <summary>
        /// RootHidden lists the array elements directly under the object instead of under an Items
        /// node, and ToArray takes a snapshot for the display.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.RootHidden)]
        public Drawing[] Items
        {
            get { return this.group.Drawings.ToArray(); }
        }
    }

    sealed class PathDebugView
    {
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        readonly Path path;

        public PathDebugView(Path path)
        {
            this.path = path;
        }

        public int Count
        {
            get { return this.path.Figures.Count; }
        }

        [DebuggerBrowsable(DebuggerBrowsableState.RootHidden)]
        public PathFigure[] Items
        {
            get { return this.path.Figures.ToArray(); }
        }
    }

    sealed class MarkedDrawing : GroupDrawing
    {
        public MarkedDrawing(string tag, int? id)
        {
            this.Tag = tag;
            this.Id = id;
        }

        public string Tag { get; private set; }

        public int? Id { get; private set; }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        public override DrawingType DrawingType
        {
            get { return DrawingType.Marked; }
        }

        /// <summary>
        /// Produces "Tag=x;Id=5" when Id has a value, and just "Tag=x" when it is null.
        /// </summary>
        protected override void ToString(StringBuilder sb)
        {
            sb.Append("Tag=");
            sb.Append(this.Tag);
            if (this.Id != null)
            {
                sb.Append(';');
                sb.Append("Id=");
                sb.Append(this.Id);
            }
        }
    }

    sealed class PageDrawing : GroupDrawing
    {
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        public override DrawingType DrawingType
        {
            get { return DrawingType.Page; }
        }
    }

    sealed class ImageDrawing : ContentDrawing
    {
        public Image Image { get; private set; }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        public override DrawingType DrawingType
        {
            get { return DrawingType.Image; }
        }
    }

    sealed class LineSegment : PathSegment
    {
        public override bool IsLine
        {
            get { return true; }
        }
    }

    sealed class Matrix : IEquatable<Matrix>
    {
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        public static readonly Matrix Identity = new Matrix(1, 0, 0, 1, 0, 0);

        readonly double a, b, c, d, e, f;

        public Matrix(double a, double b, double c, double d, double e, double f)
        {
            this.a = a;
            this.b = b;
            this.c = c;
            this.d = d;
            this.e = e;
            this.f = f;
        }

        /// <summary>
        /// True when there is no rotation or shear, because the off-diagonal terms b and c are both
        /// zero.
        /// </summary>
        public bool IsScaleTranslate
        {
            get { return this.b == 0 && this.c == 0; }
        }

        public bool IsSupportedText
        {
            // False when the two diagonal scales have opposite signs, for example a=1 and d=-1,
            // which mirrors one axis only. A zero on either diagonal still passes.
            get { return this.a * this.d >= 0; }
        }

        public bool IsObliqueSimulated
        {
            // A nonzero c adds y*c to x, which slants the drawing horizontally. With c=0.2, the
            // point (0,10) moves 2 units right.
            get { return this.c != 0; }
        }

        public double ScaleX
        {
            // Length of (a, c). For a=3 and c=4 this gives 5.
            get { return Math.Sqrt(this.a * this.a + this.c * this.c); }
        }

        public double ScaleY
        {
            get { return Math.Sqrt(this.b * this.b + this.d * this.d); }
        }

        public double HorizontalScale
        {
            // Computed as the determinant a*d - b*c. For a=2, d=3 and b=c=0 it is 6.
            get { return this.a * this.d - this.b * this.c; }
        }

        public double TranslateX
        {
            get { return this.e; }
        }

        public double TranslateY
        {
            get { return this.f; }
        }

        public Point Translation
        {
            get { return new Point(x: this.TranslateX, y: this.TranslateY); }
        }

        /// <summary>
        /// Computes other × this. Applied to a point, the result runs other first and then this.
        /// Each field is fresh, so neither input changes.
        /// </summary>
        public Matrix Prepend(Matrix other)
        {
            return new Matrix(
                a: other.a * this.a + other.b * this.c,
                b: other.a * this.b + other.b * this.d,
                c: other.c * this.a + other.d * this.c,
                d: other.c * this.b + other.d * this.d,
                e: other.e * this.a + other.f * this.c + this.e,
                f: other.e * this.b + other.f * this.d + this.f);
        }

        /// <summary>
        /// Because e is added after the linear part, the shift is in output coordinates. With a=2,
        /// a displacement of 3 moves points by 3, not 6.
        /// </summary>
        public Matrix TranslateHorizontal(double horizontalDisplacement)
        {
            // The horizontal offset is added to e, and f is kept from this matrix.
            return new Matrix(
                a: this.a,
                b: this.b,
                c: this.c,
                d: this.d,
                e: this.e + horizontalDisplacement,
                f: this.f);
        }

        /// <summary>
        /// Computes this × other, so this runs first and then other, the reverse of
        /// Prepend(Matrix).
        /// </summary>
        public Matrix Append(Matrix other)
        {
            return new Matrix(
                a: this.a * other.a + this.b * other.c,
                b: this.a * other.b + this.b * other.d,
                c: this.c * other.a + this.d * other.c,
                d: this.c * other.b + this.d * other.d,
                e: this.e * other.a + this.f * other.c + other.e,
                f: this.e * other.b + this.f * other.d + other.f);
        }

        /// <summary>
        /// Maps p as [x y 1] times the matrix. Identity returns p unchanged, and e and f add the
        /// translation.
        /// </summary>
        public Point Prepend(Point p)
        {
            return new Point(
                x: p.X * this.a + p.Y * this.c + this.e,
                y: p.X * this.b + p.Y * this.d + this.f);
        }

        public bool Equals(Matrix other)
        {
            // The cast to object avoids calling the overloaded == operator, which would call
            // Equals again.
            if ((object)other == null)
            {
                return false;
            }

            if (ReferenceEquals(this, other))
            {
                return true;
            }

            return
                this.a == other.a && this.b == other.b && this.c == other.c &&
                this.d == other.d && this.e == other.e && this.f == other.f;
        }

        public override bool Equals(object obj)
        {
            return this.Equals(obj as Matrix);
        }

        public override int GetHashCode()
        {
            // XOR of the field hashes. Matrices that Equals treats as equal hash alike, while
            // swapped fields such as a=1, b=2 versus a=2, b=1 collide.
            return
                this.a.GetHashCode() ^ this.b.GetHashCode() ^ this.c.GetHashCode() ^
                this.d.GetHashCode() ^ this.e.GetHashCode() ^ this.f.GetHashCode();
        }

        public override string ToString()
        {
            return string.Format("[{0} {1} {2} {3} {4} {5}]", a, b, c, d, e, f);
        }

        public static bool operator ==(Matrix first, Matrix second)
        {
            // Casting to object keeps the null check from recursing into this operator. Two nulls
            // are equal, and null versus a matrix is not.
            return ((object)first == null) ? (object)second == null : first.Equals(second);
        }

        public static bool operator !=(Matrix first, Matrix second)
        {
            return !(first == second);
        }
    }

    [DebuggerDisplay("{ToString(),nq}")]
    [DebuggerTypeProxy(typeof(PathDebugView))]
    sealed class Path
    {
        public PathFigureCollection Figures { get; private set; }

        public bool IsStroked { get; set; }

        public bool IsFilled { get; set; }

        public bool IsNonZeroFillRule { get; set; }

        public bool IsPainted
        {
            // A path that is neither stroked nor filled reports false and so draws nothing.
            get { return this.IsStroked || this.IsFilled; }
        }

        /// <summary>
        /// The first call creates the collection. Later calls throw if the last figure still has no
        /// segments, so empty figures cannot pile up.
        /// </summary>
        public void BeginFigure(Point startPoint)
        {
            if (this.Figures == null)
            {
                this.Figures = new PathFigureCollection();
            }
            else if (this.Figures.Last().Segments.Count == 0)
            {
                throw new InvalidOperationException();
            }

            this.Figures.Add(new PathFigure(startPoint));
        }

        public void AppendLine(Point endPoint)
        {
            // Needs an earlier BeginFigure, because until then Figures is null and there is no
            // last figure to extend.
            var segment = new LineSegment() { EndPoint = endPoint };
            this.Figures.Last().Segments.Add(segment);
        }

        public void AppendBezier(Point? controlPoint1, Point? controlPoint2, Point endPoint)
        {
            // Control points must come as a pair: the switch throws ArgumentException when exactly
            // one of the two is null.
            switch (controlPoint1.IsNull() == controlPoint2.IsNull())
            {
                case false:
                    throw new ArgumentException();
                case true:
                    break;
            }

            var segment = new BezierSegment()
            {
                ControlPoint1 = controlPoint1,
                ControlPoint2 = controlPoint2,
                EndPoint = endPoint,
            };

            this.Figures.Last().Segments.Add(segment);
        }

        public void CloseFigure()
        {
            // Marks only the current figure as closed, which again needs an earlier BeginFigure.
            this.Figures.Last().IsClosed = true;
        }

        public void AppendRectangle(Point startPoint, double width, double height)
        {
            // Starts its own figure, so it throws if the previous figure is still empty. For start
            // (0,0), width 2 and height 1, it visits (0,1), (2,1) and (2,0), and closing adds the
            // edge back to (0,0).
            this.BeginFigure(startPoint);
            this.AppendLine(new Point(startPoint.X, startPoint.Y + height));
            this.AppendLine(new Point(startPoint.X + width, startPoint.Y + height));
            this.AppendLine(new Point(startPoint.X + width, startPoint.Y));
            this.CloseFigure();
        }

        public override string ToString()
        {
            // The DebuggerDisplay therefore shows an empty string, and the figures appear through
            // PathDebugView instead.
            return string.Empty;
        }
    }
}
