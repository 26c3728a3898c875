/*
 * Places an external object on a page as a content element and exposes its bounds and content when
 * that object is a PdfForm. The Form setter stores the new form, prepared for the owning document,
 * clears the content cache and raises OnChanged. Bounds and GetTransform both combine this
 * element's transform with the form's own matrix and bounding box. ContentCache builds a
 * PdfContent on first read and builds it again only when the form's ContentBasicVersion or the
 * cached format data instance changes.
 */
using System;
using System.Diagnostics;
using System.Diagnostics.CodeAnalysis;
using RalsaLin.Pdf.Objects;

namespace RalsaLin.Pdf.Content
{
	/// <summary>
	///   Represents a vector graphic, bitmap image, or an embedded page content.
	/// </summary>
	internal sealed class PdfFormContent : PdfVisualContentElement, IPdfContentResourcesProvider
	{
		/// <summary>
		/// Holds the placed object; Form returns it only when it is a PdfForm, and otherwise
		/// returns null, which makes Bounds an empty quad and Content null.
		/// </summary>
		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		internal PdfExternalObject externalObject;

		/// <summary>
		/// Reset to its default whenever the form is replaced, so the next Content read builds the
		/// content again.
		/// </summary>
		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		private ContentCache content;





		internal PdfFormContent(PdfContentElementCollection collection, PdfContentFormatData formatData, PdfExternalObject externalObject)
			: base(collection, formatData) =>
			this.externalObject = externalObject;





		public override PdfContentElementType ElementType => PdfContentElementType.Form;

		public override PdfQuad Bounds
		{
			get
			{
				var form = Form;
				if (form == null)
					return new();

				// Four corners of the form's bounding box are built in counter-clockwise order,
				// starting at the lower left.
				var box = form.BoundingBox;
				double l = box.Left;
				double b = box.Bottom;
				double r = box.Right;
				double t = box.Top;
				var bounds = new PdfQuad(
					new(l, b),
					new(r, b),
					new(r, t),
					new(l, t));

				// The form's matrix maps the box first and this element's transform places it;
				// e.g. a box from 0,0 to 100,50 under a form scale of 2 and an element translation
				// of 10,10 ends at 10,10 to 210,110.
				form.Transform.Transform(ref bounds);
				transform.Transform(ref bounds);

				return bounds;
			}
		}

		internal override PdfContentFormatTypes FormatTypes => PdfContentFormatTypes.All;

		public PdfForm Form
		{
			get => externalObject as PdfForm;
			[param: DisallowNull]
			set
			{
				// Reference comparison means assigning the current instance again skips the clone,
				// the cache reset and the change notification.
				if ((object)externalObject != value)
				{
					if (value == null)
						throw new ArgumentNullException(nameof(value));

					// Passes the owning document to CloneIfNeeded before storing the form, and
					// resets the cache so Content is built from the new form.
					externalObject = value.CloneIfNeeded(base.content.document);
					content = default;

					OnChanged();
				}
			}
		}

		public PdfContent Content => content.GetContent(this);





		/// <summary>
		/// Prepends this element's transform and then the form's matrix to the incoming matrix,
		/// then translates by the negated lower-left corner of the box, so a box starting at 20,30
		/// is moved to start at the origin. Form must be non-null here.
		/// </summary>
		internal PdfMatrix GetTransform(PdfMatrix transform)
		{
			transform.Prepend(ref this.transform);

			var form = Form;
			var formTransform = form.Transform;
			transform.Prepend(ref formTransform);

			var formBox = form.BoundingBox;
			transform.Translate(-formBox.Left, -formBox.Bottom);

			return transform;
		}





		private protected override PdfContentElement CloneCore(PdfContentElementCollection collection, PdfCloneContext context) =>
			Clone(collection, context);

		internal PdfFormContent Clone(PdfContentElementCollection collection, PdfCloneContext context)
		{
			// With no clone context the clone shares the same external object; otherwise the
			// object goes through CloneIfNeeded for the destination document. Format data starts
			// at Initial before CloneMembers runs.
			var clone = new PdfFormContent(collection, PdfContentFormatData.Initial, context == null ? externalObject : externalObject.CloneIfNeeded(context.DestinationDocument));
			clone.CloneMembers(this, context);
			return clone;
		}





		#region generatedBy PdfContentProvider.tt CodeTemplate

		#pragma warning disable 1591 // Missing XML comment for publicly visible type or member ...

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		PdfContentResources IPdfContentResourcesProvider.Resources => base.content.Resources;

		#pragma warning restore 1591

		#endregion





		private struct ContentCache
		{
			private int basicVersion;                     // Default is 0
			private PdfContentFormatData initialFormatData;
			private PdfContent content;                   // Default is null

			public PdfContent GetContent(PdfFormContent formContent)
			{
				var form = formContent.Form;
				if (form != null)
				{
					// The version and the format data are read fresh on each call and compared
					// with the values stored when the content was last built.
					int basicVersion = form.ContentBasicVersion;
					var formatData = PdfFormatHelper.GetCachedFormatData(formContent, ref formContent.formatData);

					// Builds again when nothing is cached, when the version has moved (e.g. from 3
					// to 4 after the form's content changes), or when GetCachedFormatData returned
					// a different instance than last time.
					if (content == null || this.basicVersion != basicVersion
						|| (object)initialFormatData != formatData)
					{
						this.basicVersion = basicVersion;
						initialFormatData = formatData;
						content = new(new PdfContentProvider(form, formContent, false), formatData);
					}
				}
				return content;
			}
		}
	}
}
