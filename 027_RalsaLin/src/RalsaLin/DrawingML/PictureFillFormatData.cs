using System;
using System.Diagnostics;
using System.Reflection;

using RalsaLin.Caching;

namespace RalsaLin.DrawingML
{
	/// <summary>
	/// Picture fill.
	/// </summary>
	[Obfuscation]
	internal sealed class PictureFillFormatData : FillFormatData, IEquatable<PictureFillFormatData>
	{
		#region Private fields

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		private IPictureContent pictureContent;

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		private int? dpi;

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		private bool? rotateWithShape;

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		private RelativeRectangle? srcRect;

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		private bool? tileAsTexture;

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		private double? stretchLeft;

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		private double? stretchRight;

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		private double? stretchTop;

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		private double? stretchBottom;

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		private double? tilingOffsetX;

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		private double? tilingScaleX;

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		private double? tilingOffsetY;

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		private double? tilingScaleY;

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		private Alignment? tilingAlignment;

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		private PositionOptions? tilingMirrorType;

		#endregion

		#region Reflection accelerators

		/// <summary>
		/// Compiled delegates over the properties, so callers go through the property setters,
		/// including the clearing rules in TileAsTexture, without per-call reflection.
		/// </summary>
		public static readonly Func<PictureFillFormatData, IPictureContent> PictureContentGet
			= ReflectionHelper.CreatePropertyGetDelegate<PictureFillFormatData, IPictureContent>(nameof(PictureContent));
		public static readonly Action<PictureFillFormatData, IPictureContent> PictureContentSet
			= ReflectionHelper.CreatePropertySetDelegate<PictureFillFormatData, IPictureContent>(nameof(PictureContent));

		public static readonly Func<PictureFillFormatData, int?> DpiGet
			= ReflectionHelper.CreatePropertyGetDelegate<PictureFillFormatData, int?>(nameof(Dpi));
		public static readonly Action<PictureFillFormatData, int?> DpiSet
			= ReflectionHelper.CreatePropertySetDelegate<PictureFillFormatData, int?>(nameof(Dpi));

		public static readonly Func<PictureFillFormatData, bool?> RotateWithShapeGet
			= ReflectionHelper.CreatePropertyGetDelegate<PictureFillFormatData, bool?>(nameof(RotateWithShape));
		public static readonly Action<PictureFillFormatData, bool?> RotateWithShapeSet
			= ReflectionHelper.CreatePropertySetDelegate<PictureFillFormatData, bool?>(nameof(RotateWithShape));

		public static readonly Func<PictureFillFormatData, bool?> TileAsTextureGet
			= ReflectionHelper.CreatePropertyGetDelegate<PictureFillFormatData, bool?>(nameof(TileAsTexture));
		public static readonly Action<PictureFillFormatData, bool?> TileAsTextureSet
			= ReflectionHelper.CreatePropertySetDelegate<PictureFillFormatData, bool?>(nameof(TileAsTexture));

		public static readonly Action<PictureFillFormatData, double?> StretchLeftSet
			= ReflectionHelper.CreatePropertySetDelegate<PictureFillFormatData, double?>(nameof(StretchLeft));
		public static readonly Action<PictureFillFormatData, double?> StretchRightSet
			= ReflectionHelper.CreatePropertySetDelegate<PictureFillFormatData, double?>(nameof(StretchRight));
		public static readonly Action<PictureFillFormatData, double?> StretchTopSet
			= ReflectionHelper.CreatePropertySetDelegate<PictureFillFormatData, double?>(nameof(StretchTop));
		public static readonly Action<PictureFillFormatData, double?> StretchBottomSet
			= ReflectionHelper.CreatePropertySetDelegate<PictureFillFormatData, double?>(nameof(StretchBottom));

		public static readonly Action<PictureFillFormatData, double?> TilingOffsetXSet
			= ReflectionHelper.CreatePropertySetDelegate<PictureFillFormatData, double?>(nameof(TilingOffsetX));
		public static readonly Action<PictureFillFormatData, double?> TilingScaleXSet
			= ReflectionHelper.CreatePropertySetDelegate<PictureFillFormatData, double?>(nameof(TilingScaleX));
		public static readonly Action<PictureFillFormatData, double?> TilingOffsetYSet
			= ReflectionHelper.CreatePropertySetDelegate<PictureFillFormatData, double?>(nameof(TilingOffsetY));
		public static readonly Action<PictureFillFormatData, double?> TilingScaleYSet
			= ReflectionHelper.CreatePropertySetDelegate<PictureFillFormatData, double?>(nameof(TilingScaleY));

		public static readonly Action<PictureFillFormatData, Alignment?> TilingAlignmentSet
			= ReflectionHelper.CreatePropertySetDelegate<PictureFillFormatData, Alignment?>(nameof(TilingAlignment));
		public static readonly Action<PictureFillFormatData, PositionOptions?> TilingMirrorTypeSet
			= ReflectionHelper.CreatePropertySetDelegate<PictureFillFormatData, PositionOptions?>(nameof(TilingMirrorType));

		public static readonly Func<PictureFillFormatData, RelativeRectangle?> SourceRectangleGet
			= ReflectionHelper.CreatePropertyGetDelegate<PictureFillFormatData, RelativeRectangle?>(nameof(SourceRectangle));
		public static readonly Action<PictureFillFormatData, RelativeRectangle?> SourceRectangleSet
			= ReflectionHelper.CreatePropertySetDelegate<PictureFillFormatData, RelativeRectangle?>(nameof(SourceRectangle));
		/// <summary>
		/// Setting a source rectangle also drops all four stretch edges, so the crop and the
		/// stretch insets are never kept together through this path. It bypasses SetField for the
		/// stretch fields, so only the SourceRectangle change goes through SetField.
		/// </summary>
		public static readonly Action<PictureFillFormatData, RelativeRectangle> SetSourceRectangle
			= (a, value) =>
			   {
				   a.SourceRectangle = value; a.stretchLeft = null; a.stretchRight = null; a.stretchTop = null; a.stretchBottom = null;
			   };
		#endregion

		#region Properties

		/// <summary>
		/// Raw XML to internalize.
		/// </summary>
		internal string Xml { get; set; }

		/// <summary>
		/// Identifies this fill as a picture fill; GetHashCode mixes it in so a picture fill and
		/// another fill kind with otherwise equal data hash apart.
		/// </summary>
		public override FillFormatDataType FillDataType => FillFormatDataType.Picture;

		public IPictureContent PictureContent
		{
			get => pictureContent;
			set => this.SetField(ref pictureContent, value);
		}

		public int? Dpi
		{
			get => dpi;
			set => this.SetField(ref dpi, value);
		}

		/// <summary>
		/// Specifies that the fill should rotate with the shape.
		/// </summary>
		public bool? RotateWithShape
		{
			get => rotateWithShape;
			set => this.SetField(ref rotateWithShape, value);
		}

		/// <summary>
		/// Specifies that the fill should be cropped from the given source rectangle
		/// before its applied to the shape.
		/// </summary>
		public RelativeRectangle? SourceRectangle
		{
			get => srcRect;
			set => this.SetField(ref srcRect, value);
		}

		/// <summary>
		/// Specifies that the fill should be applied by tiling the fill across the
		/// shape.
		/// </summary>
		public bool? TileAsTexture
		{
			get => tileAsTexture;
			set
			{
				// The field is stored first; the clearing below then reads the new value, not the
				// argument.
				this.SetField(ref tileAsTexture, value);

				// Tiling and stretching exclude each other: true discards the stretch edges, false
				// discards every tiling setting, and null keeps both groups as they are. The
				// cleared fields are written directly, not through SetField.
				if (tileAsTexture == true)
				{
					stretchLeft = null;
					stretchRight = null;
					stretchTop = null;
					stretchBottom = null;
				}
				else if (tileAsTexture == false)
				{
					tilingOffsetX = null;
					tilingScaleX = null;
					tilingOffsetY = null;
					tilingScaleY = null;
					tilingAlignment = null;
					tilingMirrorType = null;
				}
			}
		}

		/// <summary>
		/// Specifies the start of the left edge of its relative rectangle to use
		/// as the tile.
		/// </summary>
		public double? StretchLeft
		{
			get => stretchLeft;
			set => this.SetField(ref stretchLeft, value);
		}

		/// <summary>
		/// Specifies the end along the right edge of its relative rectangle to use
		/// as the tile.
		/// </summary>
		public double? StretchRight
		{
			get => stretchRight;
			set => this.SetField(ref stretchRight, value);
		}

		/// <summary>
		/// Specifies the start of the top edge of its relative rectangle to use
		/// as the tile.
		/// </summary>
		public double? StretchTop
		{
			get => stretchTop;
			set => this.SetField(ref stretchTop, value);
		}

		/// <summary>
		/// Specifies the end along the bottom edge of its relative rectangle to use
		/// as the tile.
		/// </summary>
		public double? StretchBottom
		{
			get => stretchBottom;
			set => this.SetField(ref stretchBottom, value);
		}

		/// <summary>
		/// Specifies the horizontal offset from the shape's top left corner.
		/// </summary>
		public double? TilingOffsetX
		{
			get => tilingOffsetX;
			set => this.SetField(ref tilingOffsetX, value);
		}

		/// <summary>
		/// Specifies the horizontal size to scale the source rectangle to before tiling.
		/// </summary>
		public double? TilingScaleX
		{
			get => tilingScaleX;
			set => this.SetField(ref tilingScaleX, value);
		}

		/// <summary>
		/// Specifies the vertical offset from the shape's top left corner.
		/// </summary>
		public double? TilingOffsetY
		{
			get => tilingOffsetY;
			set => this.SetField(ref tilingOffsetY, value);
		}

		/// <summary>
		/// Specifies the vertical size to scale the source rectangle to before tiling.
		/// </summary>
		public double? TilingScaleY
		{
			get => tilingScaleY;
			set => this.SetField(ref tilingScaleY, value);
		}

		/// <summary>
		/// Specifies where to position the source rectangle within the tile rectangle.
		/// </summary>
		public Alignment? TilingAlignment
		{
			get => tilingAlignment;
			set => this.SetField(ref tilingAlignment, value);
		}

		/// <summary>
		/// Specifies the direction to flip the source image while tiling.
		/// </summary>
		public PositionOptions? TilingMirrorType
		{
			get => tilingMirrorType;
			set => this.SetField(ref tilingMirrorType, value);
		}

		#endregion

		#region Public methods
		/// <summary>
		/// Any other fill kind, or null, becomes null after the cast and so compares unequal.
		/// </summary>
		public override bool Equals(FillFormatData other) => this.Equals(other as PictureFillFormatData);

		/// <summary>
		/// Equality including strict reference equality of the content.
		/// </summary>
		public bool Equals(PictureFillFormatData other)
		{
			// The picture content is compared by reference, so two identical images loaded
			// separately are unequal. srcRect uses the lifted RelativeRectangle operator, which
			// compares edges approximately; two nulls are equal, and null against a value is
			// unequal.
			return (object)this == other || (
				other != null &&
				pictureContent == other.pictureContent &&
				dpi == other.dpi &&
				rotateWithShape == other.rotateWithShape &&
				srcRect == other.srcRect &&
				tileAsTexture == other.tileAsTexture &&
				stretchLeft == other.stretchLeft &&
				stretchRight == other.stretchRight &&
				stretchTop == other.stretchTop &&
				stretchBottom == other.stretchBottom &&
				tilingOffsetX == other.tilingOffsetX &&
				tilingScaleX == other.tilingScaleX &&
				tilingOffsetY == other.tilingOffsetY &&
				tilingScaleY == other.tilingScaleY &&
				tilingAlignment == other.tilingAlignment &&
				tilingMirrorType == other.tilingMirrorType);
		}

		/// <summary>
		/// Covers the same fields as Equals, in a fixed order; a null field contributes 0. Add any
		/// new field to both methods.
		/// </summary>
		public override int GetHashCode()
		{
			HashCodes hashCodes = default;
			hashCodes.Add(FillDataType.GetHashCode());
			hashCodes.Add(pictureContent?.GetHashCode() ?? 0);
			hashCodes.Add(dpi?.GetHashCode() ?? 0);
			hashCodes.Add(rotateWithShape?.GetHashCode() ?? 0);
			hashCodes.Add(srcRect?.GetHashCode() ?? 0);
			hashCodes.Add(tileAsTexture?.GetHashCode() ?? 0);
			hashCodes.Add(stretchLeft?.GetHashCode() ?? 0);
			hashCodes.Add(stretchRight?.GetHashCode() ?? 0);
			hashCodes.Add(stretchTop?.GetHashCode() ?? 0);
			hashCodes.Add(stretchBottom?.GetHashCode() ?? 0);
			hashCodes.Add(tilingOffsetX?.GetHashCode() ?? 0);
			hashCodes.Add(tilingScaleX?.GetHashCode() ?? 0);
			hashCodes.Add(tilingOffsetY?.GetHashCode() ?? 0);
			hashCodes.Add(tilingScaleY?.GetHashCode() ?? 0);
			hashCodes.Add(tilingAlignment?.GetHashCode() ?? 0);
			hashCodes.Add(tilingMirrorType?.GetHashCode() ?? 0);

			return (int)hashCodes;
		}
		#endregion
	}
}
