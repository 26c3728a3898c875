/*
 * Wraps a PDF page dictionary and exposes its content stream, annotations, user unit and the
 * matrices that map the page area to device space. Content is parsed lazily into a cached
 * PdfContent. Assigning Content writes elements back into the Contents entry and drops the cache.
 * Cloning first flushes pending edits on the source through CommitChanges, then copies contents
 * and user unit and rebuilds each annotation on this page. On the first field, it also merges
 * form-level data from a foreign document. The nested clone context copies foreign annotation
 * dictionaries but turns any referenced page dictionary into Null.
 */
using System;
using System.Diagnostics;
using RalsaLin.Office.Pdf.Annotations;
using RalsaLin.Office.Pdf.Content;
using RalsaLin.Office.Pdf.Forms;
using RalsaLin.Office.Pdf.IO;
using RalsaLin.Office.Pdf.Objects;

namespace RalsaLin.Office.Pdf {
	/// <summary>
	/// Implements the content provider and container interfaces so shared helpers can read and
	/// write this page's Contents entry and resources.
	/// </summary>
	internal sealed class PdfPage : PdfPageObject, IPdfContentProvider, IPdfContentResourcesProvider, IPdfContentContainer {
		[DebuggerBrowsable( DebuggerBrowsableState.Never )]
		private static readonly PdfDictionaryEntryInfo ContentsEntryInfo;

		[DebuggerBrowsable( DebuggerBrowsableState.Never )]
		private static readonly PdfDictionaryEntryInfo AnnotsEntryInfo;

		[DebuggerBrowsable( DebuggerBrowsableState.Never )]
		private static readonly PdfDictionaryEntryInfo UserUnitEntryInfo;

		[DebuggerBrowsable( DebuggerBrowsableState.Never )]
		private PdfContent content;

		[DebuggerBrowsable( DebuggerBrowsableState.Never )]
		private PdfAnnotationCollection annotations;

		[DebuggerBrowsable( DebuggerBrowsableState.Never )]
		private PdfAssociatedFileCollection associatedFiles;

		internal static PdfPage Create() {
			var instance = new PdfPage( PdfDictionary.Create() );
			instance.Initialize();
			return instance;
		}

		static PdfPage() {
			// The entry metadata allows a dictionary as well, but the ContentsEntry getter reports
			// only stream or array values.
			ContentsEntryInfo = new PdfDictionaryEntryInfo( "Contents", PdfValueTypes.Array | PdfValueTypes.Dictionary | PdfValueTypes.Stream, PdfConstraints.Page, PdfVersion.PDF_1_0, PdfValueOptions.Optional );
			AnnotsEntryInfo = new PdfDictionaryEntryInfo( "Annots", PdfValueTypes.Array, PdfConstraints.Page, PdfVersion.PDF_1_0, PdfValueOptions.Optional );
			UserUnitEntryInfo = new PdfDictionaryEntryInfo( "UserUnit", PdfValueTypes.Number, PdfConstraints.PageUserUnit, PdfVersion.PDF_1_0, PdfValueOptions.Optional );
			// Registers a factory that wraps existing page dictionaries through the private
			// constructor, without calling Initialize.
			PdfBasicCollection.RegisterAttachedObjectFactory( PdfObjectFactory.FromDictionary( dictionary => new PdfPage( dictionary ) ) );
		}

		private PdfPage( PdfDictionary dictionary )
			: base( dictionary ) {
		}

		/// <summary>
		/// Called only from Create, so only freshly made dictionaries get their type set here.
		/// </summary>
		internal override void Initialize() {
			Type = PdfObjectType.Page;
		}

		/// <summary>
		/// Returns an empty page; the caller fills it later through CloneMembers.
		/// </summary>
		internal override PdfPageObject CreateClone() {
			return Create();
		}

		private void CloneMembers( PdfPage source ) {
			var myDocument = Document;
			// Within one document the same Contents object is shared. Across documents it goes
			// through the document's clone context, so objects already copied are reused.
			ContentsEntry = ( ( myDocument == source.Document ) || ( source.ContentsEntry == null ) ) ? source.ContentsEntry : myDocument.cloneContext.GetOrClone( source.ContentsEntry );
			UserUnit = source.UserUnit;

			var formInitialized = false;
			PdfFieldCollection fields = null;

			foreach ( var srcAnnotation in source.Annotations ) {
				if ( srcAnnotation == null )
					continue;

				var srcField = srcAnnotation as PdfField;
				if ( srcField != null ) {
					if ( fields == null )
						fields = Document.Form.Fields;
					// A field whose name would be invalid in this document's field collection is
					// skipped entirely, and no annotation is created for it.
					if ( fields.IsNewFieldNameInvalid( srcField.Name, srcField.FieldType, out _ ) )
						continue;
				}

				// Annotations of unknown type get a null here and fall through to the
				// raw-dictionary copy in the else branch.
				var annotation = ( srcAnnotation.AnnotationType != PdfAnnotationType.Unknown ) ? srcAnnotation.CreateClone( srcAnnotation.Bounds.Clone() ) : null;
				if ( annotation != null ) {
					// BeginInit before adding and cloning, with EndInit(false) at the end,
					// brackets all appearance setup for the new annotation.
					annotation.Appearance.BeginInit();
					Annotations.Add( annotation );

					annotation.CloneMembers( srcAnnotation );

					if ( srcField != null ) {
						// Form-level data is merged at most once per call, and only when the
						// source page lives in another document.
						if ( !formInitialized ) {
							if ( myDocument != source.Document ) {
								var srcForm = srcField.Form;
								if ( srcForm != null ) {
									var myForm = Document.Form;

									// An existing XFA entry in this document is kept; it is copied
									// only when missing.
									if ( myForm.XFAEntry == null && srcForm.XFAEntry != null )
										myForm.XFAEntry = myDocument.cloneContext.GetOrClone( srcForm.XFAEntry );

									// NeedAppearances can only be switched on here, never off.
									if ( !myForm.NeedAppearances && srcForm.NeedAppearances )
										myForm.NeedAppearances = srcForm.NeedAppearances;

									var srcResources = srcForm.DefaultResources;
									if ( srcResources != null ) {
										var myResources = myForm.DefaultResources;
										// Missing default resources are cloned whole; existing
										// ones are merged with the source resources.
										if ( myResources == null )
											myForm.DefaultResources = srcResources.GetOrClone( myDocument );
										else
											myResources.Merge( srcResources, myDocument.cloneContext );
									}
								}
							}

							formInitialized = true;
						}

						var field = (PdfField)annotation;
						// The before and after hooks surround AddField, which registers the field
						// under the source field's name.
						field.CloneMembersBeforeInsert( srcField );
						fields.AddField( field, srcField.Name );
						field.CloneMembersAfterInsert( srcField );
					}

					annotation.Appearance.EndInit( false );
				}
				else {
					// Within one document the dictionary is deep-cloned. Otherwise
					// PdfPageCloneContext copies it, replacing any page dictionaries it references
					// with Null.
					annotation = PdfAnnotation.FromDictionary( ( myDocument == source.Document ) ? srcAnnotation.Dictionary.Clone( true ) : (PdfDictionary)new PdfPageCloneContext( myDocument.cloneContext ).GetOrClone( srcAnnotation.Dictionary ) );
					annotation.Page = null;
					Annotations.Add( annotation );
				}
			}
		}

		internal override void CloneMembers( PdfPageObject source ) {
			var sourcePage = (PdfPage)source;
			// Flushes the source's open content edit or appearance change into its dictionary so
			// the copy sees current data.
			sourcePage.CommitChanges();
			base.CloneMembers( source );
			CloneMembers( sourcePage );
		}

		#region Properties

		internal override PdfObjectType Type {
			get => this.GetTypeValue( true, PdfObjectType.Page );
			set => this.SetTypeValue( value, true, PdfObjectType.Page );
		}

		[DebuggerBrowsable( DebuggerBrowsableState.Never )]
		private PdfBasicContainer ContentsEntry {
			get {
				var value = dictionary.GetValue<PdfBasicContainer>( ContentsEntryInfo );
				// Any other value type, including a dictionary, is reported as null.
				return ( ( value is PdfStream ) || ( value is PdfArray ) ) ? value : null;
			}
			set => dictionary[ContentsEntryInfo] = value?.AsSettable( false );
		}

		public PdfContent Content {
			// Parsed once with null format data and cached until the setter clears it.
			get => content ?? ( content = new PdfContent( this, null ) );
			internal set {
				if ( value != null ) {
					// Font face changes are accepted before the elements are serialized.
					value.AcceptFontFaceChanges();
					PdfContentProviderHelper.WriteContentElements( this, value.Elements );
				}
				else {
					PdfContentProviderHelper.ClearContent( this );
				}

				// Clearing the cache makes the next get re-read the freshly written stream.
				content = null;
			}
		}

		[DebuggerBrowsable( DebuggerBrowsableState.Never )]
		internal string ContentStreamText {
			get => PdfContentProviderHelper.GetContentStreamAsString( this );
			set => PdfContentProviderHelper.SetContentStreamAsString( this, value );
		}

		public PdfAnnotationCollection Annotations {
			get {
				if ( annotations == null )
					annotations = new PdfAnnotationCollection( this, PdfArrayProvider.Create( this, AnnotsEntryInfo ) );
				return annotations;
			}
		}

		public double UserUnit {
			// An absent entry reads as 1.0.
			get => dictionary.GetValue<PdfNumber>( UserUnitEntryInfo )?.Value ?? 1.0;
			set {
				// NaN passes this check because comparisons with NaN are false. It then removes
				// the entry, so the getter returns 1.0 again.
				if ( value <= 0.0 )
					throw new ArgumentOutOfRangeException( nameof( value ), value, "Argument is less than or equal to zero." );
				dictionary[UserUnitEntryInfo] = double.IsNaN( value ) ? null : PdfNumber.Create( value );
			}
		}

		public PdfAssociatedFileCollection AssociatedFiles => associatedFiles ?? ( associatedFiles = new PdfAssociatedFileCollection( this ) );

		public PdfMatrix Transform {
			get {
				// The result is the rotate/scale transform with an origin shift prepended. For an
				// area with Left 10 and Bottom 20, the translation (-10, -20) moves that corner to
				// the origin.
				var area = GetArea( PdfOutputDeviceType.Screen );
				var shift = CreateRotateScaleTransform( area );
				if ( ( area.Left != 0.0 ) || ( area.Bottom != 0.0 ) ) {
					var coordinateShift = new PdfMatrix( 1.0, 0.0, 0.0, 1.0, -area.Left, -area.Bottom );
					shift.Prepend( ref coordinateShift );
				}
				return shift;
			}
		}

		/// <summary>
		/// A UserUnit of 2 gives the matrix (2,0,0,2,0,0). A non-zero normalized Rotate prepends a
		/// clockwise rotation computed from the area.
		/// </summary>
		private PdfMatrix CreateRotateScaleTransform( PdfRectangle area ) {
			var scale = UserUnit;
			var transform = ( scale == 1.0 ) ? PdfMatrix.Identity : new PdfMatrix( scale, 0.0, 0.0, scale, 0.0, 0.0 );
			var rotate = PdfMatrix.GetNormalizedRotate( Rotate );
			if ( rotate != 0 ) {
				var rotateTransform = PdfMatrix.GetClockwiseRotateTransform( rotate, area );
				transform.Prepend( ref rotateTransform );
			}
			return transform;
		}

		public PdfSize Size => GetSize( PdfOutputDeviceType.Screen );

		internal PdfSize GetSize( PdfOutputDeviceType outputDevice ) {
			// Both Rotate and UserUnit feed into the transformed size of the device area.
			return PdfSize.GetTransformedSize( GetArea( outputDevice ).Size, Rotate, UserUnit );
		}

		/// <summary>
		/// A page counts as exactly one leaf.
		/// </summary>
		internal override int LeafCount => 1;

		public PdfForm ConvertToForm( PdfDocument document ) {
			return ConvertToForm( document, PdfOutputDeviceType.Screen );
		}

		internal PdfForm ConvertToForm( PdfDocument document, PdfOutputDeviceType outputDevice ) {
			// Flushes pending edits so the form copies committed content.
			CommitChanges();

			var form = new PdfForm( document, Area.Clone() );
			// The form gets this page's content, a copy of its area and the full Transform,
			// including the origin shift.
			PdfContentProviderHelper.SetContent( form, this );
			form.Transform = Transform;

			var annotations = Annotations;
			if ( annotations.Count > 0 ) {
				var content = form.Content;
				content.BeginEdit();
				// Annotations are drawn flat into the form's content with the identity matrix,
				// inside one edit session.
				foreach ( var annotation in annotations )
					content.DrawAnnotation( annotation, PdfMatrix.Identity, outputDevice, null );
				content.EndEdit( false );
			}

			return form;
		}

		/// <summary>
		/// Ends the edit session if this page is the one being edited, and updates the appearance
		/// being changed if its annotation sits on this page.
		/// </summary>
		private void CommitChanges() {
			var document = Document;

			var page = document.EditingPage;
			if ( ReferenceEquals( this, page ) )
				page.Content.EndEdit( false );

			var appearance = document.ChangingAppearance;
			if ( ( appearance != null ) && ReferenceEquals( appearance.Annotation.Page, this ) )
				appearance.Update( false );
		}

		#region Explicit implementation

		[DebuggerBrowsable( DebuggerBrowsableState.Never )]
		PdfContentResources IPdfContentResourcesProvider.Resources => Resources;

		[DebuggerBrowsable( DebuggerBrowsableState.Never )]
		PdfBasicContainer IPdfContentProvider.Contents {
			get => ContentsEntry;
			set => ContentsEntry = value;
		}

		[DebuggerBrowsable( DebuggerBrowsableState.Never )]
		bool IPdfContentProvider.IsSelfContained => false;

		[DebuggerBrowsable( DebuggerBrowsableState.Never )]
		bool IPdfContentProvider.CanBreak => true;

		/// <summary>
		/// True when the page has no Resources entry of its own.
		/// </summary>
		[DebuggerBrowsable( DebuggerBrowsableState.Never )]
		bool IPdfContentProvider.HasInheritedResources => dictionary[ResourcesEntryInfo] == null;

		[DebuggerBrowsable( DebuggerBrowsableState.Never )]
		PdfDocument IPdfContentProvider.Document => Document;

		[DebuggerBrowsable( DebuggerBrowsableState.Never )]
		PdfContentEditMode IPdfContentProvider.EditMode => PdfContentEditMode.Implicit;

		void IPdfContentProvider.SetResources( PdfContentResources value ) {
			Resources = value;
		}

		[DebuggerBrowsable( DebuggerBrowsableState.Never )]
		PdfMatrix IPdfContentContainer.Transform => CreateRotateScaleTransform( GetArea( PdfOutputDeviceType.Screen ) );

		[DebuggerBrowsable( DebuggerBrowsableState.Never )]
		PdfRectangle IPdfContentContainer.Area => Area;

		PdfRectangle IPdfContentContainer.GetClip( PdfOutputDeviceType outputDevice ) {
			return GetClip( outputDevice );
		}

		PdfContent IPdfContentContainer.GetContent( PdfContentFormatData formatData, PdfContentResources fallbackResources ) {
			// Only the initial format data without fallback resources reuses the cached Content.
			// Every other combination builds a new PdfContent on each call.
			if ( ReferenceEquals( formatData, PdfContentFormatData.Initial ) ) {
				return ( fallbackResources == null ) ?
					Content :
					new PdfContent( new PdfContentProvider( this, fallbackResources, false ), null );
			}

			return ( fallbackResources == null ) ?
				new PdfContent( this, formatData ) :
				new PdfContent( new PdfContentProvider( this, fallbackResources, false ), formatData );
		}

		[DebuggerBrowsable( DebuggerBrowsableState.Never )]
		PdfContentResources IPdfContentContainer.Resources => Resources;

		#endregion

		#endregion

		internal readonly struct PdfPageCloneContext {
			private readonly PdfCloneContext context;

			internal PdfPageCloneContext( PdfCloneContext context ) {
				this.context = context;
			}

			internal PdfBasicContainer GetOrClone( PdfBasicContainer source ) {
				// A value held by an indirect object is cloned through its parent, so shared
				// objects map to one copy.
				return source.IsValueOfIndirect ? (PdfBasicContainer)GetOrClone( source.IndirectParent ).Value : source.Clone( GetOrClone );
			}

			private PdfIndirectObject GetOrClone( PdfIndirectObject source ) {
				return context.GetClone( source ) ?? Clone( source );
			}

			private PdfIndirectObject Clone( PdfIndirectObject source ) {
				var result = new PdfIndirectObject();
				// The clone is registered before its value is copied, so cycles back to the source
				// resolve to this result.
				context.SetClone( source, result );
				var dictionary = source.Value as PdfDictionary;
				// Page dictionaries become Null, so copying an annotation does not pull in the
				// source page it refers to.
				if ( ( dictionary != null ) && ( dictionary.GetTypeValue( false, false, PdfObjectType.Page ) == PdfObjectType.Page ) ) {
					result.Value = PdfBasicObject.Null;
				}
				else {
					result.CloneValue( source, GetOrClone );
				}
				return result;
			}
		}
	}
}
