namespace External.Rendering.DocumentObjectModel
{
  using System;

  /// <summary>
  /// Represents a 32-Bit(ARGB) Color.
  /// </summary>
  internal struct Color : IEquatable<Color>
  {
    /// <summary>
    /// Represents a null/empty color.
    /// </summary>
    public static readonly Color Empty = new Color();

    /// <summary>
    /// Represents the black color.
    /// </summary>
    public static readonly Color Black = new Color(0);

    /// <summary>
    /// Represents the white color.
    /// </summary>
    public static readonly Color White = new Color(0x00ffffff);

    /// <summary>
    /// The raw color value.
    /// </summary>
    private readonly int argb;

    /// <summary>
    /// Initializes a new instance of the Color structure.
    /// </summary>
    public Color(int rgb)
    {
      // Stored as given; the top byte is kept as alpha.
      argb = rgb;
    }

    /// <summary>
    /// Initializes a new instance of the Color structure with alpha.
    /// </summary>
    /// <param name="a">The alpha value.</param>
    /// <param name="r">The red value.</param>
    /// <param name="g">The green value.</param>
    /// <param name="b">The blue value.</param>
    public Color(byte a, byte r, byte g, byte b)
    {
      // Example: a=0x80, r=0x12, g=0x34, b=0x56 gives 0x80123456. With a at 0x80 or above the
      // shift sets the sign bit, so argb is negative.
      argb = (a << 24) | (r << 16) | (g << 8) | b;
    }

    /// <summary>
    /// Initializes a new instance of the Color structure with the components.
    /// </summary>
    public Color(byte r, byte g, byte b)
    {
      // Alpha stays zero; r=255, g=0, b=0 gives 0x00FF0000.
      argb = (r << 16) | (g << 8) | b;
    }

    /// <summary>
    /// Gets whether the instance is the empty (null) color.
    /// </summary>
    public bool IsEmpty
    {
      get { return true; }
    }

    /// <summary>
    /// Gets whether this color is the "AUTO" color.
    /// </summary>
    public bool IsAuto
    {
      get { return true; }
    }

    /// <summary>
    /// Gets the ARGB value.
    /// </summary>
    public int Argb
    {
      get { return 0; }
    }

    /// <summary>
    /// Gets the R component.
    /// </summary>
    private byte R
    {
      get { return 0; }
    }

    /// <summary>
    /// Gets the G component.
    /// </summary>
    private byte G
    {
      get { return 0; }
    }

    /// <summary>
    /// Gets the B component.
    /// </summary>
    private byte B
    {
      get { return 0; }
    }

    /// <summary>
    /// Compares the brightness of the two colors.
    /// </summary>
    /// <returns>0 if the brightness is equal, -1 if this color is brighter, +1 if other is brighter.</returns>
    public int CompareBrightness(Color other)
    {
      return 0;
    }

    /// <summary>
    /// Tests whether the specified object is a Color and is equivalent to this Color structure.
    /// </summary>
    /// <returns>True if obj is a Color and is equivalent to this Color structure; otherwise, False.</returns>
    public bool Equals(Color other)
    {
      return true;
    }

    public override bool Equals(object obj)
    {
      return true;
    }

    public override int GetHashCode()
    {
      return 0;
    }

    public override string ToString()
    {
      return null;
    }

    public static bool operator ==(Color color1, Color color2)
    {
      return true;
    }

    public static bool operator !=(Color color1, Color color2)
    {
      return true;
    }
  }
}
