/*
 * Holds the ordered segments of a PdfSubpath. Public list operations notify the parent subpath
 * through OnChanged, but AddRectangle, AddLine and Transform add or change segments without
 * notifying it. The collection does not store the subpath's start point, so the geometry checks
 * and Write take it as an argument and track the current point from one segment's end to the next.
 */
using System.Collections;
using System.Collections.Generic;
using System.Diagnostics;
using System.Reflection;

namespace RalsaLin.Pdf.Content;

[DebuggerDisplay("Count = {Count}")]
[DebuggerTypeProxy(typeof(Collections.EnumerableDebugView<PdfLineSegment>))]
internal sealed class PdfLineSegmentCollection : IList<PdfLineSegment>
{
    [DebuggerBrowsable(DebuggerBrowsableState.Never)]
    private readonly PdfSubpath parent;

    [DebuggerBrowsable(DebuggerBrowsableState.Never)]
    private readonly List<PdfLineSegment> items = [];

    internal PdfLineSegmentCollection(PdfSubpath parent)
    {
        this.parent = parent;
    }

    /// <summary>
    /// Segments are structs, so the copy holds their values; the two collections share no list.
    /// </summary>
    internal PdfLineSegmentCollection(PdfSubpath parent, PdfLineSegmentCollection source) : this(parent)
    {
        items.AddRange(source.items);
    }

    [Obfuscation]
    public int Count => items.Count;

    [DebuggerBrowsable(DebuggerBrowsableState.Never)]
    bool ICollection<PdfLineSegment>.IsReadOnly => false;

    public PdfLineSegment this[int index]
    {
        get
        {
            return items[index];
        }
        set
        {
            // Writing an equal segment raises no change.
            if (!items[index].Equals(value))
            {
                items[index] = value;
                OnChanged();
            }
        }
    }

    public void Add(PdfLineSegment lineSegment)
    {
        items.Add(lineSegment);
        OnChanged();
    }

    internal void AddRectangle(PdfPoint startPoint, double right, double top)
    {
        // Start (10,20) with right 50 and top 70 adds (50,20), (50,70) and (10,70), going
        // counter-clockwise when right and top are greater than the start.
        items.Add(new(new PdfPoint(right, startPoint.Y)));
        items.Add(new(new PdfPoint(right, top)));
        items.Add(new(new PdfPoint(startPoint.X, top)));
    }

    internal void AddLine(PdfPoint endPoint)
    {
        items.Add(new(endPoint));
    }

    public void Insert(int index, PdfLineSegment lineSegment)
    {
        items.Insert(index, lineSegment);
        OnChanged();
    }

    public void RemoveAt(int index)
    {
        items.RemoveAt(index);
        OnChanged();
    }

    public bool Remove(PdfLineSegment lineSegment)
    {
        // Removes only the first equal segment.
        int index = IndexOf(lineSegment);
        if (index >= 0)
        {
            RemoveAt(index);
            return true;
        }

        return false;
    }

    public void Clear()
    {
        // Clearing an empty collection raises no change.
        if (items.Count > 0)
        {
            items.Clear();
            OnChanged();
        }
    }

    public bool Contains(PdfLineSegment lineSegment)
    {
        return items.Contains(lineSegment);
    }

    public int IndexOf(PdfLineSegment lineSegment)
    {
        return items.IndexOf(lineSegment);
    }

    public void CopyTo(PdfLineSegment[] array, int arrayIndex)
    {
        items.CopyTo(array, arrayIndex);
    }

    IEnumerator IEnumerable.GetEnumerator()
    {
        return GetEnumerator();
    }

    public IEnumerator<PdfLineSegment> GetEnumerator()
    {
        return items.GetEnumerator();
    }

    /// <summary>
    /// Rewrites each segment in place and does not call OnChanged.
    /// </summary>
    internal void Transform(ref PdfMatrix transform)
    {
        for (int i = 0; i < items.Count; i++)
        {
            items[i] = items[i].Transform(ref transform);
        }
    }

    private void OnChanged()
    {
        parent.OnChanged();
    }

    internal bool IsDegenerate(PdfPoint startPoint)
    {
        // TrueForAll returns true for an empty list, so a subpath with no segments counts as
        // degenerate.
        return items.TrueForAll(item => item.IsDegenerate(startPoint));
    }

    internal bool IsRectangle(PdfPoint startPoint, out double horizontalOffset, out double verticalOffset)
    {
        // Matches exactly three straight segments that go horizontal, vertical, horizontal and end
        // at the start X, comparing through PdfDoubleComparer.
        if (items.Count == 3)
        {
            PdfLineSegment point1 = items[0];
            if (point1.IsStraight && PdfDoubleComparer.Default.Equals(startPoint.Y, point1.EndPoint.Y))
            {
                PdfLineSegment point2 = items[1];
                if (point2.IsStraight && PdfDoubleComparer.Default.Equals(point1.EndPoint.X, point2.EndPoint.X))
                {
                    PdfLineSegment point3 = items[2];
                    if (point3.IsStraight && PdfDoubleComparer.Default.Equals(point2.EndPoint.Y, point3.EndPoint.Y) && PdfDoubleComparer.Default.Equals(point3.EndPoint.X, startPoint.X))
                    {
                        // Start (10,20) with points (50,20), (50,70), (10,70) gives offsets 40 and
                        // 50. Both are negative when the rectangle extends left or down from the
                        // start.
                        horizontalOffset = point1.EndPoint.X - startPoint.X;
                        verticalOffset = point3.EndPoint.Y - startPoint.Y;
                        return true;
                    }
                }
            }
        }

        // Both offsets are NaN whenever the shape is not a rectangle.
        horizontalOffset = verticalOffset = double.NaN;
        return false;
    }

    internal void Write(IPdfContentContext context, PdfPoint currentPoint)
    {
        for (int i = 0; i < items.Count; i++)
        {
            PdfLineSegment item = items[i];
            item.Write(context, currentPoint);
            // Each segment's end point becomes the next segment's current point, which
            // PdfLineSegment.Write needs to choose a shortened Bézier form.
            currentPoint = item.EndPoint;
        }
    }
}
