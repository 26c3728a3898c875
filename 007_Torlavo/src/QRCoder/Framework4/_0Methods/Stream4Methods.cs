/*
 * Copies one stream into another in 32768-byte chunks, writing only the bytes each Read filled,
 * until Read returns zero.
 */
using System.IO;
using System.Runtime.CompilerServices;

namespace QRCoder.Framework4._0Methods
{
  internal class Stream4Methods
  {
    [MethodImpl(MethodImplOptions.NoInlining)]
    public static void CopyTo(Stream input, Stream output)
    {
      byte[] buffer = new byte[32768];
      int count;
      while ((count = input.Read(buffer, 0, buffer.Length)) > 0)
      {
        output.Write(buffer, 0, count);
      }
    }
  }
}
