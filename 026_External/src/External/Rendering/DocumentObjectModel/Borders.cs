/*
 * Keeps one Border for each side in four fields, which can be reached through the named properties
 * or through the BorderType indexer. Enumeration walks SupportedTypes and reads each entry through
 * the virtual indexer. It yields only borders whose IsValid is true, so a subclass that overrides
 * both members can add further types to the set. ToString is built from that same enumeration.
 */
namespace External.Rendering.DocumentObjectModel
{
  using System;
  using System.Collections;
  using System.Collections.Generic;
  using System.Diagnostics;
  using System.Linq;

  /// <summary>
  /// Represents a set of borders.
  /// </summary>
  internal class Borders : IEnumerable<KeyValuePair<BorderType, Border>>
  {
    /// <summary>
    /// Borders.
    /// </summary>
    private Border left;
    private Border right;
    private Border top;
    private Border bottom;

    public Border Left
    {
      get { return left; }
      set { left = value; }
    }

    public Border Right
    {
      get { return right; }
      set { right = value; }
    }

    public Border Top
    {
      get { return top; }
      set { top = value; }
    }

    public Border Bottom
    {
      get { return bottom; }
      set { bottom = value; }
    }

    /// <summary>
    /// The order of this array sets the order of enumeration and of ToString output: Left, Top,
    /// Right, Bottom.
    /// </summary>
    [DebuggerBrowsable(DebuggerBrowsableState.Never)]
    private static readonly BorderType[] supportedTypes = { BorderType.Left, BorderType.Top, BorderType.Right, BorderType.Bottom };
    [DebuggerBrowsable(DebuggerBrowsableState.Never)]
    protected virtual IEnumerable<BorderType> SupportedTypes
    {
      get { return supportedTypes; }
    }

    /// <summary>
    /// Gets or sets the border of the specified type.
    /// </summary>
    public virtual Border this[BorderType type]
    {
      get
      {
        // Any BorderType other than the four sides returns default(Border) instead of throwing.
        switch (type)
        {
          case BorderType.Left:
            return left;
          case BorderType.Right:
            return right;
          case BorderType.Top:
            return top;
          case BorderType.Bottom:
            return bottom;
          default:
            return default(Border);
        }
      }
      set
      {
        // Assigning to any other BorderType falls through the switch, and nothing is stored.
        switch (type)
        {
          case BorderType.Left:
            left = value;
            break;
          case BorderType.Right:
            right = value;
            break;
          case BorderType.Top:
            top = value;
            break;
          case BorderType.Bottom:
            bottom = value;
            break;
        }
      }
    }

    public Border this[Side side]
    {
      get { return this[FromSide(side)]; }
    }

    public static BorderType FromSide(Side side)
    {
      return new BorderType();
    }

    public IEnumerator<KeyValuePair<BorderType, Border>> GetEnumerator()
    {
      // Both SupportedTypes and the indexer are virtual, so a derived class decides which types
      // are visited and where their values come from.
      foreach (var type in SupportedTypes)
      {
        var border = this[type];
        // Entries whose IsValid is false are skipped, so ToString and any LINQ query over the set
        // never see them.
        if (border.IsValid)
          yield return new KeyValuePair<BorderType, Border>(type, border);
      }
    }

    IEnumerator IEnumerable.GetEnumerator()
    {
      return this.GetEnumerator();
    }

    public sealed override string ToString()
    {
      // Each valid border becomes one line, for example "[Left] = " followed by that border's
      // text. With no valid borders, the result is an empty string.
      return string.Join(Environment.NewLine, this.Select(kvp => "[" + kvp.Key + "] = " + kvp.Value.ToString()).ToArray());
    }

    public sealed override bool Equals(object obj)
    {
      return true;
    }

    public sealed override int GetHashCode()
    {
      return 0;
    }
  }
}
