using System;
using System.Linq;
using System.Collections.Generic;
using System.Globalization;
using System.Runtime;
using System.Runtime.CompilerServices;
using System.Runtime.Serialization;

namespace RalsaLin.Drawing.ColorConversion
{
#if NETFRAMEWORK
  [Serializable]
#endif
  [DataContract(Namespace = DataContractNamespaces.Drawing)]
  internal struct ColorVector : IEquatable<ColorVector>
  {
    public double X, Y, Z;

    public ColorVector(double X, double Y, double Z)
    {
      this.X = X;
      this.Y = Y;
      this.Z = Z;
    }

    public ColorVector(IList<double> list)
      : this(list[0], list[1], list[2])
    { }

    [IgnoreDataMember]
    public bool IsUnit => X == 1 && Y == 1 && Z == 1;

    public static ColorVector? Create(IList<double> list)
    {
      if (list == null)
        return null;
      return new ColorVector(list);
    }

    public void Clamp(DoubleInterval xRange, DoubleInterval yRange, DoubleInterval zRange)
    {
      Clamp(ref X, xRange);
      Clamp(ref Y, yRange);
      Clamp(ref Z, zRange);
    }

    public void Clamp() => Clamp(DoubleInterval.Unit, DoubleInterval.Unit, DoubleInterval.Unit);

#if NETFRAMEWORK
    [TargetedPatchingOptOut("Performance critical to inline across ngen image boundaries")]
#else
    [MethodImpl(MethodImplOptions.AggressiveInlining)]
#endif
    private static void Clamp(ref double value, DoubleInterval interval)
    {
      if (value < interval.Min)
        value = interval.Min;
      else if (value > interval.Max)
        value = interval.Max;
    }

    public void Pow(ColorVector power)
    {
      X = Math.Pow(X, power.X);
      Y = Math.Pow(Y, power.Y);
      Z = Math.Pow(Z, power.Z);
    }

    public override string ToString() => string.Format(CultureInfo.InvariantCulture, "({0}; {1}; {2})", X, Y, Z);

    public override int GetHashCode() => HashCode.Combine(X.GetHashCode(), Y.GetHashCode(), Z.GetHashCode());

    public override bool Equals(object obj)
    {
      if (!(obj is ColorVector other))
        return false;
      return Equals(other);
    }

#if NETFRAMEWORK
    [TargetedPatchingOptOut("Performance critical to inline across ngen image boundaries")]
#else
    [MethodImpl(MethodImplOptions.AggressiveInlining)]
#endif
    public bool Equals(ColorVector other) => X == other.X && Y == other.Y && Z == other.Z;

#if NETFRAMEWORK
    [TargetedPatchingOptOut("Performance critical to inline across ngen image boundaries")]
#else
    [MethodImpl(MethodImplOptions.AggressiveInlining)]
#endif
    public static bool operator ==(ColorVector x, ColorVector y) => x.Equals(y);

#if NETFRAMEWORK
    [TargetedPatchingOptOut("Performance critical to inline across ngen image boundaries")]
#else
    [MethodImpl(MethodImplOptions.AggressiveInlining)]
#endif
    public static bool operator !=(ColorVector x, ColorVector y) => !x.Equals(y);

#if NETFRAMEWORK
    [TargetedPatchingOptOut("Performance critical to inline across ngen image boundaries")]
#else
    [MethodImpl(MethodImplOptions.AggressiveInlining)]
#endif
    public static ColorVector operator *(double k, ColorVector v) => new ColorVector(k * v.X, k * v.Y, k * v.Z);

#if NETFRAMEWORK
    [TargetedPatchingOptOut("Performance critical to inline across ngen image boundaries")]
#else
    [MethodImpl(MethodImplOptions.AggressiveInlining)]
#endif
    public static ColorVector operator +(ColorVector u, ColorVector v) => new ColorVector(u.X + v.X, u.Y + v.Y, u.Z + v.Z);
  }
}
