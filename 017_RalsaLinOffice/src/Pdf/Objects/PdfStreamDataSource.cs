/*
 * Models where a PDF stream's bytes live: either as a position and length inside the source PDF
 * file, or as bytes already held in memory. A file-backed source becomes an in-memory one through
 * ToMemory, which reads the range with the owning file's reader. In-memory sources expose their
 * bytes as an array segment. Their factory methods pick a whole-array wrapper or a segment
 * wrapper, and WriteTo and Open both work on that same segment.
 */
namespace RalsaLin.Office.Pdf.Objects
{
	#region Using Directives

	using System;
	using System.Diagnostics;
	using System.IO;
	using System.Reflection;

	using RalsaLin.Office.Binary;
	using RalsaLin.Office.IO;

	#endregion Using Directives

	// 実装上の注意
	// ┌───────────────────────────────────────────────────────────────────────┐
	// │                 このファイルの実装を変更する場合は、                  │
	// │                    関連ファイルを変更の要否を検討し、                 │
	// │                    必要があれば合わせて変更してください。            │
	// │                                                                       │
	// │  [関連ファイル]                                                       │
	// │    なし。                                                             │
	// │                                                                       │
	// └───────────────────────────────────────────────────────────────────────┘
	internal abstract class PdfStreamDataSource
	{
		#region コンストラクタ

		protected PdfStreamDataSource() { }

		#endregion コンストラクタ
	}

	internal sealed class PdfStreamPdfFileDataSource : PdfStreamDataSource
	{
		#region フィールド

		/// <summary>
		/// Byte offset of the stream data within the source file, kept together with Length until
		/// the data is read.
		/// </summary>
		private readonly long position;

		#endregion フィールド

		#region プロパティ

		public long Length { get; }

		#endregion プロパティ

		#region コンストラクタ

		public PdfStreamPdfFileDataSource(long position, long length)
		{
			this.position = position;
			this.Length = length;
		}

		#endregion コンストラクタ

		#region 内部メソッド

		public PdfStreamDataSource ToMemory(PdfStream parentStream, bool skipDisposed)
		{
			// The file is reached through the stream's indirect object and its file object id. If
			// any link in that chain is null there is no file to read from, and this is reported
			// as a disposed object.
			var file = parentStream.Indirect?.FileObjectId?.EntrySection.File;
			if (file == null)
				throw new ObjectDisposedException(nameof(file));
			// With skipDisposed set, a closed file leaves this source unchanged and it is returned
			// as is instead of being read.
			if (skipDisposed && file.IsDisposed)
				return this;
			return file.Reader.ReadStreamData(this.position, this.Length, parentStream, file);
		}

		#endregion 内部メソッド
	}

	[DebuggerDisplay("{DebuggerDisplayValue,nq}")]
	internal abstract class PdfStreamMemoryDataSource : PdfStreamDataSource
	{
		#region フィールド

		/// <summary>
		/// Shared zero-length source backed by an empty byte array.
		/// </summary>
		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		public static readonly PdfStreamMemoryDataSource Empty = new PdfStreamByteArrayDataSource(Empty<byte>.Array);

		#endregion フィールド

		#region コンストラクタ

		protected PdfStreamMemoryDataSource() { }

		#endregion コンストラクタ

		#region プロパティ

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		internal abstract ByteArraySegment Value { get; }

		#endregion プロパティ

		#region プライベート プロパティ

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		[Obfuscation]
		private string DebuggerDisplayValue
		{
			get { return Messages.Format("Length = {0}", this.Value.Count); }
		}

		private DebuggerByteArray DebuggerItems
		{
			get { return new DebuggerByteArray(this.Value); }
		}

		#endregion プライベート プロパティ

		#region 内部メソッド

		public static PdfStreamMemoryDataSource FromStream(Stream stream)
		{
			// Reads the stream's content into a new byte array and wraps that array whole.
			return new PdfStreamByteArrayDataSource(stream.AsMemory(true).ToArray());
		}

		public static PdfStreamMemoryDataSource FromArray(byte[] array)
		{
			return new PdfStreamByteArrayDataSource(array);
		}

		public static PdfStreamMemoryDataSource FromArraySegment(ByteArraySegment arraySegment)
		{
			// A segment covering its entire array is stored as the plain array. For example,
			// offset 0 with NextOffset equal to a 10-byte array's length wraps the array itself,
			// while offset 2 keeps the segment wrapper.
			if (arraySegment.Offset != 0 || arraySegment.NextOffset != arraySegment.Array.Length)
				return new PdfStreamByteArraySegmentDataSource(arraySegment);
			return new PdfStreamByteArrayDataSource(arraySegment.Array);
		}

		public void WriteTo(Stream stream)
		{
			var segment = this.Value;
			stream.Write(segment.Array, segment.Offset, segment.Count);
		}

		/// <summary>
		/// Returns a non-writable MemoryStream over the segment without copying it, so the stream
		/// reads straight from the shared array.
		/// </summary>
		public Stream Open()
		{
			var segment = this.Value;
			return new MemoryStream(segment.Array, segment.Offset, segment.Count, false);
		}

		#endregion 内部メソッド

		#region ネストしたクラス

		private sealed class PdfStreamByteArrayDataSource : PdfStreamMemoryDataSource
		{
			#region フィールド

			[DebuggerBrowsable(DebuggerBrowsableState.Never)]
			private readonly byte[] value;

			#endregion フィールド

			#region プロパティ

			internal override ByteArraySegment Value
			{
				// Builds a segment that spans the whole array each time the property is read.
				get { return new ByteArraySegment(0, this.value.Length, this.value); }
			}

			#endregion プロパティ

			#region コンストラクタ

			public PdfStreamByteArrayDataSource(byte[] value)
			{
				this.value = value;
			}

			#endregion コンストラクタ
		}

		private sealed class PdfStreamByteArraySegmentDataSource : PdfStreamMemoryDataSource
		{
			#region フィールド

			[DebuggerBrowsable(DebuggerBrowsableState.Never)]
			private readonly ByteArraySegment value;

			#endregion フィールド

			#region プロパティ

			internal override ByteArraySegment Value { get { return this.value; } }

			#endregion プロパティ

			#region コンストラクタ

			public PdfStreamByteArraySegmentDataSource(ByteArraySegment value)
			{
				this.value = value;
			}

			#endregion コンストラクタ
		}

		#endregion ネストしたクラス
	}
}
