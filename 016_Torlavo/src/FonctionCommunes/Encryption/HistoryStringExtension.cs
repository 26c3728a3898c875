/*
 * Static helpers over history strings and files, each marked NoInlining. As written, the methods
 * that return a string or an array give back null, and the void methods return without reading or
 * changing their arguments, so no file is touched.
 */
using System.Runtime.CompilerServices;
using System.Text;

namespace Torlavo.FonctionCommunes.Encryption;

public static class HistoryStringExtension
{
	/// <summary>
	/// A shared encoding whose preamble is the UTF-8 byte order mark, so a writer built on it
	/// starts its output with that mark.
	/// </summary>
	private static readonly UTF8Encoding Utf8BomEncoding = new UTF8Encoding(encoderShouldEmitUTF8Identifier: true);

	[MethodImpl(MethodImplOptions.NoInlining)]
	public static string GetDecryptedHistoryString(string str)
	{
		return null;
	}

	[MethodImpl(MethodImplOptions.NoInlining)]
	public static string GetDecryptedHistoryFileContent(string fullFileName)
	{
		return null;
	}

	[MethodImpl(MethodImplOptions.NoInlining)]
	public static string[] GetDecryptedHistoryFileNames(string fullFileName)
	{
		return null;
	}

	[MethodImpl(MethodImplOptions.NoInlining)]
	public static void SetHistoryFileContent(string fullFileName, string content)
	{
	}

	[MethodImpl(MethodImplOptions.NoInlining)]
	public static void SetFileEncryptionState(this string fullFileName, bool enableEncryption)
	{
	}

	[MethodImpl(MethodImplOptions.NoInlining)]
	internal static string SetStringEncryptionState(this string str, bool enableEncryption)
	{
		return null;
	}

	[MethodImpl(MethodImplOptions.NoInlining)]
	private static void SetHiddenFileContent(string fullFileName, string content)
	{
	}
}
