/*
 * Reads a named manifest resource into a byte array sized from the stream's length.
 */
using System.Reflection;

namespace RalsaLin
{
  internal static class AssemblyExtensions
  {
    public static byte[] GetManifestResourceBytes(this Assembly assembly, string name)
    {
      var stream = assembly.GetManifestResourceStream(name);
      var bytes = new byte[stream.Length];
      int total = 0;
      // Read may return fewer bytes than asked for, so reading repeats until the array is full.
      while (total < bytes.Length)
      {
        total += stream.Read(bytes, total, bytes.Length - total);
      }

      return bytes;
    }
  }
}
