/*
 * Opens paths and URIs as streams and copies whole streams. An absolute non-file URI is opened as
 * a web response stream and anything else as a local file. ReadAll, WriteAll and CopyStream move
 * the data through the Stream extension copy helpers.
 */
using System;
using System.IO;
using System.Net;
using System.Net.Sockets;

namespace RalsaLin.IO
{
	internal static class StreamHelper
	{
		/// <summary>
		/// Tries a TCP connection to the URI's host and port and returns true only if it finishes
		/// within one second. On a timeout the pending connect is left unfinished, and EndConnect
		/// rethrows any error from a connect that completed.
		/// </summary>
		public static bool CheckUri(Uri uri)
		{
			using (var client = new TcpClient())
			{
				var result = client.BeginConnect(uri.Host, uri.Port, null, null);

				var success = result.AsyncWaitHandle.WaitOne(TimeSpan.FromSeconds(1));

				if (success)
				{
					client.EndConnect(result);
					return true;
				}

				return false;
			}
		}

		public static Stream OpenWeb(string uri)
		{
			return new WebResponseStream(WebRequest.Create(uri).GetResponse());
		}

		private static Stream OpenWeb(Uri uri)
		{
			return new WebResponseStream(WebRequest.Create(uri).GetResponse());
		}

		/// <summary>
		/// If path is not an absolute URI, uri is built from the full local path. write creates or
		/// truncates the file, and writable opens it read-write while letting other processes only
		/// read.
		/// </summary>
		public static Stream Open(string path, bool write, bool writable, out Uri uri)
		{
			if (Uri.TryCreate(path, UriKind.Absolute, out uri) && !uri.IsFile)
			{
				return new WebResponseStream(WebRequest.Create(uri).GetResponse());
			}

			if (uri == null)
			{
				Uri.TryCreate(Path.GetFullPath(path), UriKind.Absolute, out uri);
			}
			return File.Open(
				path,
				write ? FileMode.Create : FileMode.Open,
				writable ? FileAccess.ReadWrite : FileAccess.Read,
				writable ? FileShare.Read : FileShare.ReadWrite);
		}

		public static Stream Open(string path, bool mustBeSeekableStream = false)
		{
			var isWebPath = false;
			Uri uri;
			// A file URI falls through with isWebPath true, so the file is opened from its
			// LocalPath.
			if ((isWebPath = Uri.TryCreate(path, UriKind.Absolute, out uri)) && !uri.IsFile)
			{
				Stream stream = OpenWeb(uri);

				// Lookup alternate methods to make seekable from consumers

				if (mustBeSeekableStream && !stream.CanSeek)
				{
					// The whole web stream is read into memory and then disposed, giving a
					// seekable replacement.
					using (var web = stream)
					{
						stream = ReadAll(web);
					}
				}
				return stream;
			}

			return File.Open(isWebPath ? uri.LocalPath : path, FileMode.Open, FileAccess.Read, FileShare.ReadWrite);
		}

		/// <summary>
		/// Read all of the data into a MemoryStream
		/// </summary>
		public static MemoryStream ReadAll(Uri uri)
		{
			using (var stream = OpenWeb(uri))
			{
				return ReadAll(stream);
			}
		}

		/// <summary>
		/// Read all of the data into a MemoryStream
		/// </summary>
		public static MemoryStream ReadAll(string path)
		{
			using (var stream = Open(path))
			{
				return ReadAll(stream);
			}
		}

		/// <summary>
		/// Read all of the data into a MemoryStream
		/// </summary>
		public static MemoryStream ReadAll(Stream stream)
		{
			if (stream == null)
			{
				throw new ArgumentNullException(nameof(stream));
			}

			// An existing MemoryStream is rewound and returned itself, not copied.
			if (stream is MemoryStream ms)
			{
				ms.Position = 0;
				return ms;
			}

			if (stream.CanSeek)
			{
				var data = new byte[stream.Length];
				stream.Position = 0;
				stream.ReadByteArray(data);
				// Reads Length bytes from the start into a read-only stream.
				return new MemoryStream(data, 0, data.Length, false);
			}

			ms = new MemoryStream();
			CopyStream(stream, ms);

			ms.Position = 0;
			return ms;
		}

		public static void WriteAll(Stream source, Stream destination)
		{
			if (source == null)
			{
				throw new ArgumentNullException(nameof(source));
			}
			if (destination == null)
			{
				throw new ArgumentNullException(nameof(destination));
			}
			// When the source is seekable, copying starts from 0 and the source is rewound
			// afterwards, so it is left at position 0.
			if (source.CanSeek)
			{
				source.Seek(0, SeekOrigin.Begin);
			}

			CopyStream(source, destination);
			if (source.CanSeek)
			{
				source.Seek(0, SeekOrigin.Begin);
			}
		}

		public static void CopyStream(Stream source, Stream destination)
		{
			source.CopyTo(destination);
		}

		/// <summary>
		/// Loops until count bytes have arrived or a read returns 0, whichever comes first.
		/// </summary>
		public static void EnsureCountRead(Stream stream, byte[] buffer, int offset, int count)
		{
			var pos = 0;
			int readCount;
			while (pos < count)
			{
				readCount = stream.Read(buffer, pos + offset, count - pos);
				if (readCount == 0)
					break;
				pos += readCount;
			}
		}
	}
}
