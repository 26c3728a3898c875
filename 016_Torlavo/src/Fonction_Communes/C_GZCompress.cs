/*
 * Gathers static entry points under the GzCompress and GzDecompress names for files, strings, byte
 * arrays and a MemoryStream result, plus an empty instance constructor. As shown, the file
 * overloads return at once and every value-returning overload returns null, so no state is kept
 * between calls.
 */
using System.IO;
using System.IO.Compression;
using System.Net.Http.Headers;
using System.Runtime.CompilerServices;
using System.Windows.Forms;
using Microsoft.VisualBasic.CompilerServices;
using Newtonsoft.Json;

namespace Torlavo.Fonction_Communes
{
	public class C_GZCompress
	{
		[MethodImpl(MethodImplOptions.NoInlining)]
		public C_GZCompress()
		{
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		public static void GzCompress(string sourcefilename, string outputfilename, bool log = false, bool debug = false)
		{
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		public static void GzDecompress(string sourcefilename, string outputfilename, bool log = false, bool debug = false)
		{
		}

		/// <summary>
		/// The overload is picked by argument type, string here and byte[] in the next one, so a
		/// bare null argument must be cast to choose between them.
		/// </summary>
		[MethodImpl(MethodImplOptions.NoInlining)]
		public static string GzCompress(string value)
		{
			return null;
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		public static byte[] GzCompress(byte[] byteArray)
		{
			return null;
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		public static MemoryStream GzCompress_MemoryStream(byte[] source, bool ne_pas_fermer_le_stream)
		{
			return null;
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		public static string GzDecompress(string value)
		{
			return null;
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		public static byte[] GzDecompress(byte[] byteArray)
		{
			return null;
		}
	}
}
