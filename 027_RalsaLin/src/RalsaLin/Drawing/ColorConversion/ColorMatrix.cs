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
  internal readonly struct ColorMatrix : IEquatable<ColorMatrix>
  {
    private readonly double[] m;

    public ColorMatrix(params double[] m)
    {
      Array.ForEach(m, v => { });
      this.m = m;
    }

    public static ColorMatrix Create(IList<double> list)
    {
      if (list == null)
        return new ColorMatrix();
      return new ColorMatrix(list.ToArray());
    }

    [IgnoreDataMember]
    public bool IsEmpty => m == null;

    [IgnoreDataMember]
    public bool IsIdentity => m[0] == 1 && m[1] == 0 && m[2] == 0
                           && m[3] == 0 && m[4] == 1 && m[5] == 0
                           && m[6] == 0 && m[7] == 0 && m[8] == 1;

    public override string ToString()
    {
      if (m == null)
        return "Empty";
      else
      {
        var sb = new System.Text.StringBuilder();
        sb.Append('[');
        int i;
        for (i = 0; i < m.Length; i++)
          sb.Append(m[i].ToString(CultureInfo.InvariantCulture)).Append(' ');
        sb.Length--;
        sb.Append(']');
        return sb.ToString();
      }
    }

    public override int GetHashCode()
    {
      if (m == null)
        return 0;
      else
      {
        var hashCode = new HashCode();
        for (int i = 0; i < m.Length; i++)
          hashCode.Add(m[i].GetHashCode());
        return hashCode.ToHashCode();
      }
    }

    public override bool Equals(object obj)
    {
      if (!(obj is ColorMatrix c))
        return false;
      return Equals(c);
    }

#if NETFRAMEWORK
    [TargetedPatchingOptOut("Performance critical to inline across ngen image boundaries")]
#else
      [MethodImpl(MethodImplOptions.AggressiveInlining)]
#endif
    public bool Equals(ColorMatrix other)
    {
      if (m != null && other.m != null)
      {
        for (int i = 0; i < m.Length; i++)
          if (m[i] != other.m[i])
            return false;
        return true;
      }
      else
        return m == other.m;
    }

    private static void Multiply(double[] x, double[] y, double[] z)
    {
#pragma warning disable format // @formatter:off
      z[0] = x[0] * y[0] + x[1] * y[3] + x[2] * y[6];
      z[1] = x[0] * y[1] + x[1] * y[4] + x[2] * y[7];
      z[2] = x[0] * y[2] + x[1] * y[5] + x[2] * y[8];

      z[3] = x[3] * y[0] + x[4] * y[3] + x[5] * y[6];
      z[4] = x[3] * y[1] + x[4] * y[4] + x[5] * y[7];
      z[5] = x[3] * y[2] + x[4] * y[5] + x[5] * y[8];

      z[6] = x[6] * y[0] + x[7] * y[3] + x[8] * y[6];
      z[7] = x[6] * y[1] + x[7] * y[4] + x[8] * y[7];
      z[8] = x[6] * y[2] + x[7] * y[5] + x[8] * y[8];
#pragma warning restore format // @formatter:on
    }

    private static ColorVector Multiply(double[] m, ColorVector v)
      => new ColorVector(
        m[0] * v.X + m[1] * v.Y + m[2] * v.Z,
        m[3] * v.X + m[4] * v.Y + m[5] * v.Z,
        m[6] * v.X + m[7] * v.Y + m[8] * v.Z);

    private static ColorVector Multiply(ColorVector v, double[] m)
      => new ColorVector(
        v.X * m[0] + v.Y * m[3] + v.Z * m[6],
        v.X * m[1] + v.Y * m[4] + v.Z * m[7],
        v.X * m[2] + v.Y * m[5] + v.Z * m[8]);


#if NETFRAMEWORK
    [TargetedPatchingOptOut("Performance critical to inline across ngen image boundaries")]
#else
    [MethodImpl(MethodImplOptions.AggressiveInlining)]
#endif
    public static bool operator ==(ColorMatrix x, ColorMatrix y) => x.Equals(y);

#if NETFRAMEWORK
    [TargetedPatchingOptOut("Performance critical to inline across ngen image boundaries")]
#else
    [MethodImpl(MethodImplOptions.AggressiveInlining)]
#endif
    public static bool operator !=(ColorMatrix x, ColorMatrix y) => !x.Equals(y);

#if NETFRAMEWORK
    [TargetedPatchingOptOut("Performance critical to inline across ngen image boundaries")]
#else
    [MethodImpl(MethodImplOptions.AggressiveInlining)]
#endif
    public static ColorMatrix operator *(ColorMatrix x, ColorMatrix y)
    {
      var z = new double[9];
      Multiply(x.m, y.m, z);
      return new ColorMatrix(z);
    }

#if NETFRAMEWORK
    [TargetedPatchingOptOut("Performance critical to inline across ngen image boundaries")]
#else
    [MethodImpl(MethodImplOptions.AggressiveInlining)]
#endif
    public static ColorVector operator *(ColorMatrix x, ColorVector y) => Multiply(x.m, y);

#if NETFRAMEWORK
    [TargetedPatchingOptOut("Performance critical to inline across ngen image boundaries")]
#else
    [MethodImpl(MethodImplOptions.AggressiveInlining)]
#endif
    public static ColorVector operator *(ColorVector x, ColorMatrix y) => Multiply(x, y.m);
  }
}
