/*
 * Fallback annotation built from an existing dictionary through a factory registered in the static
 * constructor. It reports its type from that dictionary and creates its appearance lazily on first
 * access.
 */
using System;
using System.Diagnostics;

using RalsaLin.Office.Pdf.Objects;
using RalsaLin.Office.Pdf.Content;

namespace RalsaLin.Office.Pdf.Annotations
{
	internal sealed class PdfUknownAnnotation : PdfAnnotation
	{
		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		private PdfAppearance appearance;

		/// <summary>
		/// Registration runs once, when the type is first initialized.
		/// </summary>
		static PdfUknownAnnotation()
		{
			PdfBasicCollection.RegisterAttachedObjectFactory(PdfObjectFactory.FromDictionary(
				(PdfDictionary dictionary) => new PdfUknownAnnotation(dictionary)));
		}

		private PdfUknownAnnotation(
			PdfDictionary dictionary)
			: base(dictionary)
		{ }

		/// <summary>
		/// Always throws, so instances come only from the registered factory, never from fresh
		/// bounds.
		/// </summary>
		private protected override void Initialize(PdfRectangle bounds)
		{
			throw new InvalidOperationException();
		}

		public override PdfAnnotationType AnnotationType
		{
			get { return PdfAnnotation.GetAnnotationType(this.dictionary); }
		}

		private protected override PdfAppearance AppearanceCore
		{
			// Created once and cached in the field.
			get { return this.appearance ?? (this.appearance = new PdfUnknownAppearance(this)); }
		}

		internal override PdfAnnotation CreateClone(
			PdfRectangle bounds)
		{
			return null;
		}
	}
}
