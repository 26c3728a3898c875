/*
 * Holds the complete formatting state for content as five parts: fill, stroke, text,
 * device-independent and device-dependent. It relies on the PdfFormatData base for sealing,
 * cloning, equality and hashing. The sealed Initial instance is the starting state, and parts stay
 * shared until one is asked for in editable form. PdfContentFormatDataProvider pairs a document
 * with one such instance and falls back to Initial when it is given none.
 */
using System;
using System.Diagnostics;

namespace RalsaLin.Pdf.Content {
	internal sealed class PdfContentFormatData : PdfFormatData<PdfContentFormatData> {
		/// <summary>
		/// Shared starting state. A provider built without format data points at this very instance
		/// rather than a copy, which is why it is sealed.
		/// </summary>
		public static readonly PdfContentFormatData Initial = new PdfContentFormatData {
			fill = PdfFillFormatData.Initial,
			stroke = PdfStrokeFormatData.Initial,
			text = PdfTextFormatData.Initial,
			deviceIndependent = PdfDeviceIndependentFormatData.Initial,
			deviceDependent = PdfDeviceDependentFormatData.Initial,
			IsSealed = true, // Immutable.
		};

		[DebuggerBrowsable( DebuggerBrowsableState.Never )]
		private PdfFillFormatData fill;

		[DebuggerBrowsable( DebuggerBrowsableState.Never )]
		private PdfStrokeFormatData stroke;

		[DebuggerBrowsable( DebuggerBrowsableState.Never )]
		private PdfTextFormatData text;

		[DebuggerBrowsable( DebuggerBrowsableState.Never )]
		private PdfDeviceIndependentFormatData deviceIndependent;

		[DebuggerBrowsable( DebuggerBrowsableState.Never )]
		private PdfDeviceDependentFormatData deviceDependent;

		private PdfContentFormatData() { }

		/// <summary>
		/// Reports PdfContentFormatTypes.All because this object carries every one of the five
		/// parts.
		/// </summary>
		protected override PdfContentFormatTypes FormatTypes => PdfContentFormatTypes.All;

		public PdfFillFormatData Fill {
			get => this.fill;
			set => this.Set( ref this.fill, value );
		}

		public PdfStrokeFormatData Stroke {
			get => this.stroke;
			set => this.Set( ref this.stroke, value );
		}

		public PdfTextFormatData Text {
			get => this.text;
			set => this.Set( ref this.text, value );
		}

		public PdfDeviceIndependentFormatData DeviceIndependent {
			get => this.deviceIndependent;
			set => this.Set( ref this.deviceIndependent, value );
		}

		public PdfDeviceDependentFormatData DeviceDependent {
			get => this.deviceDependent;
			set => this.Set( ref this.deviceDependent, value );
		}

		/// <summary>
		/// Indicates whether rendering mode, stroke color, fill color, stroke opacity, fill opacity, stroke width, and font size produce a perception of semi-stroked or stroked glyphs.
		/// </summary>
		internal Boolean IsBoldSimulated => PdfRenderingModeHelper.IsSet( this.text.RenderingMode, PdfRenderingModes.Fill | PdfRenderingModes.Stroke ) &&
			this.stroke.Color == this.fill.Color &&
			this.stroke.Alpha == this.fill.Alpha &&
			this.stroke.Width >= 0.02 * this.text.Size;

		public PdfFillFormatData GetEditableFill() => this.GetEditable( ref this.fill );

		public PdfStrokeFormatData GetEditableStroke() => this.GetEditable( ref this.stroke );

		public PdfTextFormatData GetEditableText() => this.GetEditable( ref this.text );

		public PdfDeviceIndependentFormatData GetEditableDeviceIndependent() => this.GetEditable( ref this.deviceIndependent );

		public PdfDeviceDependentFormatData GetEditableDeviceDependent() => this.GetEditable( ref this.deviceDependent );

		/// <summary>
		/// A sealed part is swapped through Set for the result of Clone(null) before it is
		/// returned, so the caller does not receive the shared sealed instance. An unsealed part
		/// comes back as is, and edits to it change this object directly. The ref parameter is what
		/// lets the swap replace the field itself.
		/// </summary>
		internal T GetEditable<T>( ref T field ) where T : PdfFormatData<T> {
			if ( field.IsSealed ) {
				this.Set( ref field, field.Clone( null ) );
			}

			return field;
		}

		/// <summary>
		/// The same instance answers true at once. Otherwise, because &amp;&amp; binds tighter than
		/// ||, all five parts must agree under the formatTypes filter, and the check stops at the
		/// first part that differs.
		/// </summary>
		public Boolean EqualsRendering( PdfContentFormatData other, PdfContentFormatTypes formatTypes ) =>
			ReferenceEquals( this, other ) ||
			this.fill.EqualsRendering( other.fill, formatTypes ) &&
			this.stroke.EqualsRendering( other.stroke, formatTypes ) &&
			this.text.EqualsRendering( other.text, formatTypes ) &&
			this.deviceIndependent.EqualsRendering( other.deviceIndependent, formatTypes ) &&
			this.deviceDependent.EqualsRendering( other.deviceDependent, formatTypes );

		/// <summary>
		/// Uses full Equals on each part rather than the rendering-only comparison, so two objects
		/// that render alike can still differ here.
		/// </summary>
		protected override Boolean EqualsData( PdfContentFormatData other ) =>
			this.fill.Equals( other.fill ) &&
			this.stroke.Equals( other.stroke ) &&
			this.text.Equals( other.text ) &&
			this.deviceIndependent.Equals( other.deviceIndependent ) &&
			this.deviceDependent.Equals( other.deviceDependent );

		/// <summary>
		/// Combines the same five parts as EqualsData, so equal objects hash alike. Keep the two
		/// methods in step when adding a part.
		/// </summary>
		protected override void AddHashCodes( ref HashCode hashCode ) {
			hashCode.Add( this.fill.GetHashCode() );
			hashCode.Add( this.stroke.GetHashCode() );
			hashCode.Add( this.text.GetHashCode() );
			hashCode.Add( this.deviceIndependent.GetHashCode() );
			hashCode.Add( this.deviceDependent.GetHashCode() );
		}

		/// <summary>
		/// With a clone context, every part is cloned through it. Without one, sealed parts stay
		/// shared and only unsealed parts are copied, so edits to one object cannot reach the
		/// other.
		/// </summary>
		protected override void CloneDeepMembers( PdfCloneContext context ) {
			if ( context != null ) {
				this.fill = this.fill.Clone( context );
				this.stroke = this.stroke.Clone( context );
				this.text = this.text.Clone( context );
				this.deviceIndependent = this.deviceIndependent.Clone( context );
				this.deviceDependent = this.deviceDependent.Clone( context );
			} else {
				SetClonedIfNotSealed( ref this.fill );
				SetClonedIfNotSealed( ref this.stroke );
				SetClonedIfNotSealed( ref this.text );
				SetClonedIfNotSealed( ref this.deviceIndependent );
				SetClonedIfNotSealed( ref this.deviceDependent );
			}
		}

		private static void SetClonedIfNotSealed<T>( ref T field ) where T : PdfFormatData<T> {
			if ( !field.IsSealed ) {
				field = field.Clone( null );
			}
		}
	}

	internal class PdfContentFormatDataProvider : IPdfContentFormatDataProvider, IPdfDocumentProvider {
		protected readonly PdfDocument document;
		protected PdfContentFormatData formatData;

		internal PdfContentFormatDataProvider( PdfDocument document, PdfContentFormatData formatData = null ) {
			this.document = document;
			this.formatData = formatData ?? PdfContentFormatData.Initial;
		}

		/// <summary>
		/// The public getter passes the field by reference to PdfFormatHelper.GetCachedFormatData,
		/// which may replace it. The explicit interface members below read and write the raw field
		/// without that step.
		/// </summary>
		[DebuggerBrowsable( DebuggerBrowsableState.Never )]
		public PdfContentFormatData FormatData => PdfFormatHelper.GetCachedFormatData( this, ref this.formatData );

		[DebuggerBrowsable( DebuggerBrowsableState.Never )]
		PdfDocument IPdfDocumentProvider.Document => this.document;

		[DebuggerBrowsable( DebuggerBrowsableState.Never )]
		PdfContentFormatData IPdfContentFormatDataProvider.FormatData {
			get => this.formatData;
			set => this.formatData = value;
		}

		void IPdfContentFormatDataProvider.SetFormatDataField( PdfContentFormatData value ) => this.formatData = value;
	}
}
