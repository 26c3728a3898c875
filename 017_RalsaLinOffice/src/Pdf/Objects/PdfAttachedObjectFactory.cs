/*
 * Declares an abstract factory that builds an attached object from a basic PDF collection. Each
 * factory also reports the attached object type it stands for, so a caller can choose the right
 * factory by that type.
 */
namespace RalsaLin.Office.Pdf.Objects
{
	#region Using Directives

	using System;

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
	internal abstract class PdfAttachedObjectFactory
	{
		/// <summary>
		/// The attached object type this factory is associated with, as reported by each subclass.
		/// </summary>
		public abstract Type AttachedObjectType { get; }

		/// <summary>
		/// Builds an attached object from the given source collection; each subclass decides how
		/// the collection is read.
		/// </summary>
		public abstract IPdfAttachedObject Create(PdfBasicCollection source);
	}
}
