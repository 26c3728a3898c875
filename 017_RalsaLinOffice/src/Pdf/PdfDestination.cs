using System;
using RalsaLin.Office.Pdf.Objects;

namespace RalsaLin.Office.Pdf
{
	/// <summary>Represents a PDF <i>destination</i>.</summary>
	internal sealed class PdfDestination : PdfObject
	{
		#region Public Fields

		/// <exclude />
		[System.Diagnostics.DebuggerBrowsable(System.Diagnostics.DebuggerBrowsableState.Never)]
		internal readonly PdfArray array;

		#endregion

		#region Public Properties

		/// <exclude />
		internal override PdfBasicCollection Source
		{
			get { return this.array; }
		}

		/// <exclude />
		internal override PdfDictionary Dictionary
		{
			// A destination is backed by an array, so there is no dictionary to expose.
			get { return null; }
		}

		#endregion

		#region Public Methods

		/// <exclude />
		internal static PdfDestination Create()
		{
			// Space for six items is reserved, which is the longest layout (page, name and four
			// rectangle values). Count starts at 2 so the page and view-type slots exist before
			// anything is assigned.
			var array = PdfArray.Create(6);
			array.Count = 2;
			var result = new PdfDestination(array);
			result.Initialize();
			return result;
		}

		#endregion

		#region	Interanl Methods

		internal static PdfDestination FromArrayOrDictionary(PdfBasicObject obj)
		{
			switch (obj.ObjectType)
			{
				case PdfBasicObjectType.Array:
					return FromArray((PdfArray)obj);
				case PdfBasicObjectType.Dictionary:
					// A dictionary destination keeps its array under the "D" entry. When "D" is
					// absent the result is null rather than an exception.
					var array = (PdfArray)((PdfDictionary)obj)[DEntryInfo];
					return array == null ? null : FromArray(array);
				default:
					return null;
			}
		}

		internal static PdfDestination FromNameOrString(PdfBasicObject obj, PdfDocument document)
		{
			if (obj == null || document == null)
				return null;
			var result = obj.ObjectType == PdfBasicObjectType.Name
				? document.GetDestination((PdfName)obj)
				: (obj.ObjectType == PdfBasicObjectType.String
					? document.Names.Destinations[(PdfString)obj]
					: null);
			// Destinations looked up by name are shared document data. Their array is made shallow
			// read-only so this wrapper cannot change the stored entry.
			if (result != null)
				result.array.SetShallowReadOnlyDirect();
			return result;
		}

		internal static PdfDestination FromArray(PdfArray array)
		{
			// Returns the wrapper already attached to the array, so one array always maps to one
			// PdfDestination instance. This relies on AttachedObject holding either null or a
			// PdfDestination.
			return (PdfDestination)array.AttachedObject ?? new PdfDestination(array);
		}

		internal PdfDestination(PdfArray array)
		{
			this.array = array;
			// Attaching here is what lets FromArray find and reuse this instance later.
			this.array.AttachedObject = this;
		}

		#endregion

		#region Public Properties

		/// <summary>Gets or sets the destination <i>page</i>.</summary>
		/// <exception cref="ArgumentNullException"><paramref name="value"/> is <b>null</b>.</exception>
		/// <value>
		/// An object describing a page.
		/// <para>Default value is <b>null</b>.</para>
		/// </value>
		public PdfPage Page
		{
			// Returns null when slot 0 holds a page number rather than a dictionary.
			get { return (this.array[0, PageOrPageNumberItemInfo] as PdfDictionary)?.GetOrCreateAttachedObject<PdfPage>(); }
			set
			{
				if (value == null)
					throw new ArgumentNullException("value");
				// Slot 0 holds either a page dictionary or a page number. Writing one replaces the
				// other, so after this assignment PageNumber returns null.
				this.array[0, PageItemInfo] = value.Dictionary;
			}
		}

		/// <summary>Gets or sets the destination <i>page number</i>.</summary>
		/// <exception cref="ArgumentNullException"><paramref name="value"/> is <b>null</b>.</exception>
		/// <exception cref="ArgumentOutOfRangeException"><paramref name="value"/> is less than zero.</exception>
		/// <value>
		/// A nullable value specifying the number of destination page.
		/// </value>
		public int? PageNumber
		{
			get { return (this.array[0, PageOrPageNumberItemInfo] as PdfInteger)?.Value; }
			set
			{
				if (value == null)
					throw new ArgumentNullException("value");
				if (value < 0)
					throw new ArgumentOutOfRangeException("value", "Argument is less than zero.");
				// Writing a number clears any page reference, so afterwards Page returns null.
				this.array[0, PageNumberItemInfo] = PdfInteger.Create(value.Value);
			}
		}

		/// <summary>Gets the type of the view destination.</summary>
		public PdfDestinationViewType ViewType
		{
			// This assumes slot 1 holds a name that maps to a known view type. If the name is not
			// recognised, .Value on the nullable result throws.
			get { return PdfEnum.GetEnum<PdfDestinationViewType>((PdfName)this.array[1, ViewTypeItemInfo]).Value; }
			private set { this.array[1, ViewTypeItemInfo] = PdfEnum.GetName(value); }
		}

		/// <summary>Gets or sets the view left coordinate.</summary>
		/// <value>
		/// A nullable value that specifies the left coordinate of the view.
		/// <para>If a value is <b>null</b>, then a client application then should retain the current left coordinate of the viewer.</para>
		/// </value>
		public double? Left
		{
			get { return GetArrayValue(ValueType.Left); }
			set { SetArrayValue(ValueType.Left, value); }
		}

		/// <summary>Gets or sets the view top coordinate.</summary>
		/// <value>
		/// A nullable value that specifies the top coordinate of the view.
		/// <para>If a value is <b>null</b>, then a client application then should retain the current top coordinate of the viewer.</para>
		/// </value>
		public double? Top
		{
			get { return GetArrayValue(ValueType.Top); }
			set { SetArrayValue(ValueType.Top, value); }
		}

		/// <summary>Gets or sets the view right coordinate.</summary>
		/// <value>
		/// A nullable value that specifies the right coordinate of the view.
		/// <para>Applicable only to <see cref="PdfDestinationViewType.FitRectangle"/>.</para>
		/// </value>
		public double? Right
		{
			get { return GetArrayValue(ValueType.Right); }
			set { SetArrayValue(ValueType.Right, value); }
		}

		/// <summary>Gets or sets the view bottom coordinate.</summary>
		/// <value>
		/// A nullable value that specifies the bottom coordinate of the view.
		/// <para>Applicable only to <see cref="PdfDestinationViewType.FitRectangle"/>.</para>
		/// </value>
		public double? Bottom
		{
			get { return GetArrayValue(ValueType.Bottom); }
			set { SetArrayValue(ValueType.Bottom, value); }
		}

		/// <summary>Gets or sets the view zoom factor.</summary>
		/// <value>
		/// A nullable value that specifies the zoom factor of the view.
		/// <para>If a value is <b>null</b>, then a client application then should retains the current zoom factor of the viewer.</para>
		/// </value>
		public double? Zoom
		{
			get { return GetArrayValue(ValueType.Zoom); }
			set { SetArrayValue(ValueType.Zoom, value); }
		}

		#endregion

		#region Methods

		public void SetView(PdfDestinationViewType viewType, params double?[] parameters)
		{
			int valueCount = GetValueCount(viewType);
			// View types with no values (GetValueCount returns 0) accept a null parameter array.
			// Every other type needs an array of exactly the matching length, checked in the next
			// step.
			if (valueCount > 0 && parameters == null)
				throw new ArgumentNullException("parameters");
			if (parameters != null && parameters.Length != valueCount)
				throw new ArgumentException(Messages.InvalidPdfDestinationParameters(viewType), "parameters");
			// ViewType is set first because the Left, Top, Right, Bottom and Zoom setters look up
			// their slot through the current view type. Setting a coordinate before this would
			// pick the old layout or throw InvalidOperationException.
			ViewType = viewType;
			// Resizing before the assignments trims slots left over from an earlier view, so a
			// FitRectangle array (6 items) becomes 5 for LeftTopZoom or 3 for a fit-width view.
			// The two leading slots are always the page and the view name.
			this.array.Count = 2 + valueCount;
			switch (viewType)
			{
				case PdfDestinationViewType.LeftTopZoom:
					Left = parameters[0];
					Top = parameters[1];
					Zoom = parameters[2];
					break;
				case PdfDestinationViewType.FitRectangle:
					// FitRectangle keeps the order left, bottom, right, top, which differs from
					// the order of the properties. The slots are 2, 3, 4 and 5 as given by
					// GetArrayIndex.
					Left = parameters[0];
					Bottom = parameters[1];
					Right = parameters[2];
					Top = parameters[3];
					break;
				case PdfDestinationViewType.FitPageHorizontal:
				case PdfDestinationViewType.FitContentHorizontal:
					Top = parameters[0];
					break;
				case PdfDestinationViewType.FitPageVertical:
				case PdfDestinationViewType.FitContentVertical:
					Left = parameters[0];
					break;
			}
		}

		#endregion

		#region Overrides

		/// <exclude />
		public override string ToString()
		{
			string result = string.Empty;
			// The page part is included only when slot 0 holds a number, so a destination that
			// points to a page object shows just the view.
			if (PageNumber != null)
				result = RalsaLin.Office.Messages.Format("PageNumber = {0}, ", PageNumber);
			result += RalsaLin.Office.Messages.Format("ViewType = {0}", ViewType);
			switch (ViewType)
			{
				case PdfDestinationViewType.FitRectangle:
					return result + RalsaLin.Office.Messages.Format(", Left = {0}, Bottom = {1}, Right = {2}, Top = {3}", Left, Bottom, Right, Top);
				case PdfDestinationViewType.LeftTopZoom:
					return result + RalsaLin.Office.Messages.Format(", Left = {0}, Top = {1}, Zoom = {2}", Left, Top, Zoom);
				case PdfDestinationViewType.FitPageVertical:
				case PdfDestinationViewType.FitContentVertical:
					return result + RalsaLin.Office.Messages.Format(", Left = {0}", Left);
				case PdfDestinationViewType.FitPageHorizontal:
				case PdfDestinationViewType.FitContentHorizontal:
					return result + RalsaLin.Office.Messages.Format(", Top = {0}", Top);
				default:
					return result;
			}
		}

		#endregion

		#region	Private Methods

		private double? GetArrayValue(ValueType valueType)
		{
			int index = GetArrayIndex(ViewType, valueType);
			if (index < 0)
				return null;
			// A slot that holds a PDF null, or anything that is not a number, reads back as null.
			var result = this.array[index, NumericValueItemInfo] as PdfNumber;
			return result == null ? (double?)null : result.Value;
		}

		private void SetArrayValue(ValueType valueType, double? value)
		{
			// A negative index means this value has no slot in the current view. The getter
			// returns null in that case, but the setter throws.
			int index = GetArrayIndex(ViewType, valueType);
			if (index >= 0)
			{
				// Only FitRectangle rejects null, because a rectangle needs all four numbers. The
				// other views store a PDF null, which tells the viewer to keep its current value.
				if (ViewType == PdfDestinationViewType.FitRectangle && value == null)
					throw new ArgumentNullException("value");
				this.array[index, NumericValueItemInfo] = value == null ? PdfBasicObject.Null : PdfNumber.Create((double)value);
			}
			else
				throw new InvalidOperationException(Messages.InvalidPdfDestinationValue(GetValueTypeString(valueType), ViewType));
		}

		/// <summary>
		/// The number of values that follow the page and view name. Views that are not listed, such
		/// as fit page, take none.
		/// </summary>
		private static int GetValueCount(PdfDestinationViewType viewType)
		{
			switch (viewType)
			{
				case PdfDestinationViewType.LeftTopZoom:
					return 3;
				case PdfDestinationViewType.FitPageHorizontal:
				case PdfDestinationViewType.FitPageVertical:
				case PdfDestinationViewType.FitContentHorizontal:
				case PdfDestinationViewType.FitContentVertical:
					return 1;
				case PdfDestinationViewType.FitRectangle:
					return 4;
				default:
					return 0;
			}
		}

		/// <summary>
		/// Maps a coordinate to its array position for a given view. It returns -1 when that view
		/// does not use the coordinate, for example Zoom under FitRectangle.
		/// </summary>
		private static int GetArrayIndex(PdfDestinationViewType viewType, ValueType valueType)
		{
			switch (viewType)
			{
				case PdfDestinationViewType.LeftTopZoom:
					switch (valueType)
					{
						case ValueType.Left:
							return 2;
						case ValueType.Top:
							return 3;
						case ValueType.Zoom:
							return 4;
					}
					break;
				case PdfDestinationViewType.FitPageHorizontal:
				case PdfDestinationViewType.FitContentHorizontal:
					if (valueType == ValueType.Top)
						return 2;
					break;
				case PdfDestinationViewType.FitPageVertical:
				case PdfDestinationViewType.FitContentVertical:
					if (valueType == ValueType.Left)
						return 2;
					break;
				case PdfDestinationViewType.FitRectangle:
					switch (valueType)
					{
						case ValueType.Left:
							return 2;
						case ValueType.Bottom:
							return 3;
						case ValueType.Right:
							return 4;
						case ValueType.Top:
							return 5;
					}
					break;
			}
			return -1;
		}

		private static string GetValueTypeString(ValueType value)
		{
			switch (value)
			{
				case ValueType.Left: return "Left";
				case ValueType.Bottom: return "Bottom";
				case ValueType.Right: return "Right";
				case ValueType.Top: return "Top";
				case ValueType.Zoom: return "Zoom";
				default: return value.ToString();
			}
		}

		#endregion

		#region Private Fields

		[System.Diagnostics.DebuggerBrowsable(System.Diagnostics.DebuggerBrowsableState.Never)]
		private static readonly PdfArrayItemInfo
			PageItemInfo = new PdfArrayItemInfo(PdfValueTypes.Dictionary, 374, PdfValueOptions.Indirect),
			PageNumberItemInfo = new PdfArrayItemInfo(PdfValueTypes.Number, 374, PdfValueOptions.Required),
			PageOrPageNumberItemInfo = new PdfArrayItemInfo(PdfValueTypes.Number | PdfValueTypes.Dictionary, 374, PdfValueOptions.Required),
			ViewTypeItemInfo = new PdfArrayItemInfo(PdfValueTypes.Name, 374, PdfValueOptions.Required),
			NumericValueItemInfo = new PdfArrayItemInfo(PdfValueTypes.Null | PdfValueTypes.Number, 374, PdfValueOptions.Required);

		[System.Diagnostics.DebuggerBrowsable(System.Diagnostics.DebuggerBrowsableState.Never)]
		private static readonly PdfDictionaryEntryInfo
			DEntryInfo = new PdfDictionaryEntryInfo("D", PdfValueTypes.Array, 375, PdfVersion.PDF_1_0, PdfValueOptions.Optional);

		private enum ValueType
		{
			Left,
			Bottom,
			Right,
			Top,
			Zoom,
		}

		#endregion
	}
}
