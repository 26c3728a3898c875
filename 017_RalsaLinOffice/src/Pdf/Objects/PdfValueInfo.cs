/*
 * Base description shared by value entries, holding the allowed value types, an Options set, a
 * separate SetOptions set and a help page number that is turned into a link.
 */
namespace RalsaLin.Office.Pdf.Objects
{
	#region Using Directives

	using System.Diagnostics;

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
	internal abstract class PdfValueInfo
	{
		#region フィールド

		/// <summary>
		/// Page number handed to the help link lookup; it is exposed only through Link.
		/// </summary>
		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		private readonly int page;

		#endregion フィールド

		#region プロパティ

		public PdfValueTypes Type { get; }

		public PdfValueOptions Options { get; }

		public PdfValueOptions SetOptions { get; }

		protected virtual bool IsVersion2 => false;

		/// <summary>
		/// Recomputed on every read from the page and the version flag, which subclasses such as
		/// the dictionary entry description override.
		/// </summary>
		public string Link => Messages.GetHelpLink(this.page, this.IsVersion2);

		#endregion プロパティ

		#region コンストラクタ

		protected PdfValueInfo(PdfValueTypes type, PdfValueOptions options, PdfValueOptions setOptions, int page)
		{
			Type = type;
			Options = options;
			SetOptions = setOptions;
			this.page = page;
		}

		#endregion コンストラクタ
	}
}
