// The constructors of Shape, the fill and outline it falls back to, its line ends and its
// horizontal-rule and watermark marks, as the Open XML, VML, RTF and ODT readers and writers and the
// renderer's converter use them.
using System;

namespace RalsaLin.Document.Drawing {
  public partial class Shape {
    /// <summary>The model has no read-only drawings, so nothing refuses a change here.</summary>
    private void ThrowIfReadOnlyApplied() {
    }

    internal Shape(DocumentModel document)
      : base(document) {
    }

    public Shape(DocumentModel document, ShapeType shapeType, Layout layout)
      : base(document, layout) {
      VerifyShapeType(shapeType);
      this.shapeType = shapeType;
    }

    /// <summary>The fill used when the shape has none of its own (e.g. the one a VML shape takes from its style).</summary>
    internal Brush FallbackFill { get; set; }

    /// <summary>The outline used when the shape has none of its own.</summary>
    internal Pen FallbackOutline { get; set; }

    internal LineEndProperties HeadEnd { get; set; }

    internal LineEndProperties TailEnd { get; set; }

    /// <summary>Whether the shape is a horizontal rule of HTML or VML.</summary>
    internal Boolean HorizontalRule { get; set; }

    internal Boolean IsWatermark { get; set; }

    internal Boolean HasFill => Fill != null || FallbackFill != null;

    internal Boolean HasOutline => Outline != null || FallbackOutline != null;

    /// <summary>The fill drawn: the shape's own, else its fallback.</summary>
    internal Brush ResolvedFill => Fill ?? FallbackFill;

    /// <summary>The outline drawn: the shape's own, else its fallback.</summary>
    internal Pen ResolvedOutline => Outline ?? FallbackOutline;

    /// <summary>Whether the other shape is of the same type with the same adjust values and marks.</summary>
    internal virtual Boolean StructurallyEquals(Shape other) {
      if (other == null || other.ShapeType != ShapeType || other.HorizontalRule != HorizontalRule || other.IsWatermark != IsWatermark)
        return false;
      if (ReferenceEquals(AdjustValues, other.AdjustValues))
        return true;
      if (AdjustValues == null || other.AdjustValues == null || AdjustValues.Count != other.AdjustValues.Count)
        return false;
      foreach (var entry in AdjustValues)
        if (!other.AdjustValues.TryGetValue(entry.Key, out Double value) || value != entry.Value)
          return false;
      return true;
    }
  }

  /// <summary>The fill a new shape takes.</summary>
  internal static class ShapeFillInformation {
    public static readonly Color DefaultForeColor = new Color(0x44, 0x72, 0xC4);
  }

  /// <summary>The outline a new shape takes.</summary>
  internal static class ShapeLineInformation {
    public static readonly Color DefaultForeColor = new Color(0x2F, 0x52, 0x8F);

    public const Double DefaultWidth = 1;

    public const Boolean RoundLineJoin = false;
  }

  /// <summary>The read-only check of the fills and outlines: the model has no read-only ones, so nothing refuses a change.</summary>
  internal static class ReadOnlyCheck {
    internal static void ThrowIfReadOnlyApplied(this Pen pen) {
    }

    internal static void ThrowIfReadOnlyApplied(this Brush brush) {
    }
  }
}
