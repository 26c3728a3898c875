/*
 * Represents one segment of a path, drawn from the current point. A segment with no control points
 * is a straight line; one with two control points is a cubic Bézier curve. Instances are
 * immutable, and Transform returns a new segment. Write chooses between the line form and the full
 * and shortened Bézier forms, based on the current point passed in by the caller.
 */
using System;
using System.Diagnostics;

namespace RalsaLin.Pdf.Content;

internal struct PdfLineSegment : IEquatable<PdfLineSegment>
{
    [DebuggerBrowsable(DebuggerBrowsableState.Never)]
    private readonly PdfPoint[]? controlPoints;

    public PdfPoint EndPoint { get; }

    public PdfLineSegment(PdfPoint endPoint)
    {
        controlPoints = null;
        EndPoint = endPoint;
    }

    public PdfLineSegment(PdfPoint controlPoint1, PdfPoint controlPoint2, PdfPoint endPoint)
    {
        controlPoints = [controlPoint1, controlPoint2];
        EndPoint = endPoint;
    }

    private PdfLineSegment(PdfPoint[]? controlPoints, PdfPoint endPoint)
    {
        this.controlPoints = controlPoints;
        EndPoint = endPoint;
    }

    /// <summary>
    /// Straight segments report the default point for both control points.
    /// </summary>
    public PdfPoint ControlPoint1 => controlPoints?[0] ?? default;

    public PdfPoint ControlPoint2 => controlPoints?[1] ?? default;

    public bool IsStraight => controlPoints is null;

    public bool IsCurve => controlPoints is not null;

    public override string ToString()
    {
        return (controlPoints is null ? string.Empty : (controlPoints[0].ToString() + ' ' + controlPoints[1].ToString() + ' ')) + EndPoint.ToString();
    }

    public bool Equals(PdfLineSegment other)
    {
        // Two segments are equal only if both are straight or both are curves, with exactly equal
        // points.
        return (controlPoints is null ? other.controlPoints is null : (other.controlPoints is not null && controlPoints[0] == other.controlPoints[0] && controlPoints[1] == other.controlPoints[1])) && EndPoint == other.EndPoint;
    }

    public override bool Equals(object? obj)
    {
        if (obj is PdfLineSegment other)
        {
            return Equals(other);
        }

        return false;
    }

    public override int GetHashCode()
    {
        if (controlPoints is not null)
        {
            return HashCode.Combine(controlPoints[0].GetHashCode(), controlPoints[1].GetHashCode(), EndPoint.GetHashCode());
        }

        return HashCode.Combine(EndPoint.GetHashCode());
    }

    internal PdfLineSegment Transform(ref PdfMatrix transform)
    {
        return new(controlPoints is null ? null : new PdfPoint[]
        {
            transform.Transform(controlPoints[0]),
            transform.Transform(controlPoints[1])
        }, transform.Transform(EndPoint));
    }

    /// <summary>
    /// A segment is degenerate when every point it has equals the start point, so it draws nothing.
    /// </summary>
    internal bool IsDegenerate(PdfPoint startPoint)
    {
        if (controlPoints is null)
        {
            return EndPoint == startPoint;
        }

        return controlPoints[0] == startPoint && controlPoints[1] == startPoint && EndPoint == startPoint;
    }

    internal void Write(IPdfContentContext context, PdfPoint currentPoint)
    {
        if (IsStraight)
        {
            context.AppendLine(EndPoint);
        }
        else if (currentPoint == controlPoints![0])
        {
            context.AppendBezier1(controlPoints[1], EndPoint);
        }
        else if (controlPoints![1] == EndPoint)
        {
            context.AppendBezier2(controlPoints[0], EndPoint);
        }
        else
        {
            context.AppendBezier(controlPoints[0], controlPoints[1], EndPoint);
        }
    }
}
