namespace RalsaLin.Office.Pdf
{
	using System.Diagnostics;

	using Objects;

	/// <summary>
	/// <para>Viewer preferences dictionary in PDF file.</para>
	/// <para>See <i>PDF32000_2008</i> 12.2.<br/>
	/// See also Acrobat SDK, <i>PDF Reference 7.1</i> Table 8.1.</para>
	/// </summary>
	internal sealed class PdfViewerPreferences : PdfObject
	{
		/// <summary>
		/// <b>Hide toolbar</b> entry.
		/// </summary>
		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		private static readonly PdfDictionaryEntryInfo HideToolbarEntryInfo =
			new PdfDictionaryEntryInfo("HideToolbar", PdfValueTypes.Boolean, 370, PdfVersion.PDF_1_0, PdfValueOptions.Optional);

		/// <summary>
		/// <b>Hide menubar</b> entry.
		/// </summary>
		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		private static readonly PdfDictionaryEntryInfo HideMenubarEntryInfo =
			new PdfDictionaryEntryInfo("HideMenubar", PdfValueTypes.Boolean, 370, PdfVersion.PDF_1_0, PdfValueOptions.Optional);

		/// <summary>
		/// <b>Hide UI elements</b> entry.
		/// </summary>
		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		private static readonly PdfDictionaryEntryInfo HideWindowUIEntryInfo =
			new PdfDictionaryEntryInfo("HideWindowUI", PdfValueTypes.Boolean, 371, PdfVersion.PDF_1_0, PdfValueOptions.Optional);

		/// <summary>
		/// <b>Fit window to page</b> entry.
		/// </summary>
		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		private static readonly PdfDictionaryEntryInfo FitWindowEntryInfo =
			new PdfDictionaryEntryInfo("FitWindow", PdfValueTypes.Boolean, 371, PdfVersion.PDF_1_0, PdfValueOptions.Optional);

		/// <summary>
		/// <b>Center document in window</b> entry.
		/// </summary>
		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		private static readonly PdfDictionaryEntryInfo CenterWindowEntryInfo =
			new PdfDictionaryEntryInfo("CenterWindow", PdfValueTypes.Boolean, 371, PdfVersion.PDF_1_0, PdfValueOptions.Optional);

		/// <summary>
		/// <b>Use document title instead of file name</b> entry.
		/// </summary>
		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		private static readonly PdfDictionaryEntryInfo DisplayDocTitleEntryInfo =
			new PdfDictionaryEntryInfo("DisplayDocTitle", PdfValueTypes.Boolean, 371, PdfVersion.PDF_1_0, PdfValueOptions.Optional);

		/// <summary>
		/// <b>Non full screen page mode</b> entry.
		/// </summary>
		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		private static readonly PdfDictionaryEntryInfo NonFullScreenPageModeEntryInfo =
			new PdfDictionaryEntryInfo("NonFullScreenPageMode", PdfValueTypes.Name, 371, PdfVersion.PDF_1_0, PdfValueOptions.Optional);

		/// <summary>
		/// <b>Reading order</b> entry.
		/// </summary>
		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		private static readonly PdfDictionaryEntryInfo DirectionEntryInfo =
			new PdfDictionaryEntryInfo("Direction", PdfValueTypes.Name, 371, PdfVersion.PDF_1_0, PdfValueOptions.Optional);

		/// <summary>
		/// <b>Object to use as clipping region for page view</b> entry.
		/// </summary>
		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		private static readonly PdfDictionaryEntryInfo ViewAreaEntryInfo =
			new PdfDictionaryEntryInfo("ViewArea", PdfValueTypes.Name, 371, PdfVersion.PDF_1_0, PdfValueOptions.Optional);

		/// <summary>
		/// <b>Clipping region for page contents</b> entry.
		/// </summary>
		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		private static readonly PdfDictionaryEntryInfo ViewClipEntryInfo =
			new PdfDictionaryEntryInfo("ViewClip", PdfValueTypes.Name, 372, PdfVersion.PDF_1_0, PdfValueOptions.Optional);

		/// <summary>
		/// <b>Object to use as clipping region for printing</b> entry.
		/// </summary>
		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		private static readonly PdfDictionaryEntryInfo PrintAreaEntryInfo =
			new PdfDictionaryEntryInfo("PrintArea", PdfValueTypes.Name, 372, PdfVersion.PDF_1_0, PdfValueOptions.Optional);

		/// <summary>
		/// <b>Clipping region of printed page</b> entry.
		/// </summary>
		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		private static readonly PdfDictionaryEntryInfo PrintClipEntryInfo =
			new PdfDictionaryEntryInfo("PrintClip", PdfValueTypes.Name, 372, PdfVersion.PDF_1_0, PdfValueOptions.Optional);

		/// <summary>
		/// <b>Default page scaling</b> entry.
		/// </summary>
		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		private static readonly PdfDictionaryEntryInfo PrintScalingEntryInfo =
			new PdfDictionaryEntryInfo("PrintScaling", PdfValueTypes.Name, 372, PdfVersion.PDF_1_0, PdfValueOptions.Optional);

		/// <summary>
		/// <b>R2L</b> value.
		/// </summary>
		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		private static readonly PdfName directionR2LName = PdfName.Intern("R2L");

		/// <summary>
		/// <b>None</b> value.
		/// </summary>
		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		private static readonly PdfName printScalingNoneName = PdfName.Intern("None");

		/// <summary>
		/// Provider of a dictionary which contains a viewer preferences.
		/// </summary>
		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		private readonly IPdfDictionaryProvider dictionaryProvider;



		/// <summary>
		/// Provider of a dictionary which contains a viewer preferences.
		/// </summary>
		internal override IPdfDictionaryProvider DictionaryProvider
		{
			get
			{
				return this.dictionaryProvider;
			}
		}

		/// <summary>
		/// Source of a data for the object.
		/// </summary>
		internal override PdfBasicCollection Source
		{
			get
			{
				// A direct cast, so a provider dictionary that is not a PdfBasicCollection throws
				// InvalidCastException here; a null dictionary passes through as null.
				return (PdfBasicCollection)this.dictionaryProvider.Dictionary;
			}
		}

		/// <summary>
		/// Substitute property of the <see cref="Source"/> property for internal usage.
		/// </summary>
		internal override PdfDictionary Dictionary
		{
			get
			{
				return this.dictionaryProvider.Dictionary;
			}
		}



		/// <summary>
		/// Initializes an newly instance of the <see cref="PdfViewerPreferences"/> class.
		/// </summary>
		/// <param name="dictionaryProvider">Provider of a dictionary which contains a viewer preferences.</param>
		internal PdfViewerPreferences(IPdfDictionaryProvider dictionaryProvider)
		{
			// The field is assigned before AttachProviderDictionary runs, because the overridden
			// DictionaryProvider, Source and Dictionary members all read this field and would
			// otherwise see null.
			this.dictionaryProvider = dictionaryProvider;
			// Attaches whatever dictionary the provider currently holds, which may be null; every
			// getter below goes through GetProviderDictionary with the null-conditional operator,
			// so an absent dictionary reads as default values rather than throwing.
			this.AttachProviderDictionary(this.dictionaryProvider.Dictionary);
		}



		/// <summary>
		/// Gets or sets a boolean value that indicates, whether the viewer application should hide the
		/// document's tool bars when the document is active.
		/// </summary>
		/// <value>
		/// <c>true</c> to specify that tool bar should hide; otherwise, <c>false</c>.
		/// </value>
		public bool HideToolbar
		{
			get
			{
				// A missing dictionary, a missing entry or an entry holding false all read as
				// false, so false and absent are indistinguishable to callers.
				return this.GetProviderDictionary()?.GetValue<PdfBoolean>(HideToolbarEntryInfo)?.Value == true;
			}
			set
			{
				// CreateTrueOrNull writes the entry only for true; passing false stores null,
				// which removes the entry, keeping the dictionary free of redundant false values.
				// The other boolean flags below follow the same pattern.
				this.SetProviderDictionaryEntry(HideToolbarEntryInfo, PdfBoolean.CreateTrueOrNull(value));
			}
		}

		/// <summary>
		/// Gets or sets a boolean value that indicates, whether the viewer application should hide
		/// the document's menu bar when the document is active.
		/// </summary>
		/// <value>
		/// <c>true</c> to specify that menu bar should hide; otherwise, <c>false</c>.
		/// </value>
		public bool HideMenubar
		{
			get
			{
				return this.GetProviderDictionary()?.GetValue<PdfBoolean>(HideMenubarEntryInfo)?.Value == true;
			}
			set
			{
				this.SetProviderDictionaryEntry(HideMenubarEntryInfo, PdfBoolean.CreateTrueOrNull(value));
			}
		}

		/// <summary>
		/// Gets or sets a value indicating, whether user interface elements in the document’s window
		/// (such as scroll bars and navigation controls) should be hidden.
		/// </summary>
		/// <value>
		/// <c>true</c> to specify that hide user interface elements; otherwise, <c>false</c>.
		/// </value>
		public bool HideWindowUI
		{
			get
			{
				return this.GetProviderDictionary()?.GetValue<PdfBoolean>(HideWindowUIEntryInfo)?.Value == true;
			}
			set
			{
				this.SetProviderDictionaryEntry(HideWindowUIEntryInfo, PdfBoolean.CreateTrueOrNull(value));
			}
		}

		/// <summary>
		/// Gets or sets a value indicating, whether a viewer application should resize its
		/// window to fit the size of the document’s first displayed page.
		/// </summary>
		/// <value>
		/// <c>true</c> to set flag that set flag for window resize; otherwise, <c>false</c>.
		/// </value>
		public bool FitWindow
		{
			get
			{
				return this.GetProviderDictionary()?.GetValue<PdfBoolean>(FitWindowEntryInfo)?.Value == true;
			}
			set
			{
				this.SetProviderDictionaryEntry(FitWindowEntryInfo, PdfBoolean.CreateTrueOrNull(value));
			}
		}

		/// <summary>
		/// Gets or sets a value indicating, whether a viewer application should position the document’s
		/// window in the center of the screen.
		/// </summary>
		/// <value>
		/// <c>true</c> to set flag that set flag for window middle; otherwise, <c>false</c>.
		/// </value>
		public bool CenterWindow
		{
			get
			{
				return this.GetProviderDictionary()?.GetValue<PdfBoolean>(CenterWindowEntryInfo)?.Value == true;
			}
			set
			{
				this.SetProviderDictionaryEntry(CenterWindowEntryInfo, PdfBoolean.CreateTrueOrNull(value));
			}
		}

		/// <summary>
		/// Gets or sets a value indicating, whether a viewer application should display
		/// the document title instead of the document file name in the title bar of its window.
		/// </summary>
		/// <value>
		/// <c>true</c> to set flag that set flag for allow displaying document title; otherwise, <c>false</c>.
		/// </value>
		public bool DisplayDocTitle
		{
			get
			{
				return this.GetProviderDictionary()?.GetValue<PdfBoolean>(DisplayDocTitleEntryInfo)?.Value == true;
			}
			set
			{
				this.SetProviderDictionaryEntry(DisplayDocTitleEntryInfo, PdfBoolean.CreateTrueOrNull(value));
			}
		}

		/// <summary>
		/// Gets or sets a value specifying page mode how to display when exit from the full-screen mode.
		/// </summary>
		public PdfPageMode NonFullScreenPageMode
		{
			get
			{
				// An absent dictionary or entry, or a name not mapped by PdfEnum, yields the
				// default value of PdfPageMode through GetValueOrDefault. The cast is direct, so
				// an entry of a type other than PdfName throws InvalidCastException instead of
				// reading as absent.
				return PdfEnum.GetEnum<PdfPageMode>((PdfName)this.GetProviderDictionary()?[NonFullScreenPageModeEntryInfo])
					.GetValueOrDefault();
			}
			set
			{
				// PdfPageMode.None is never written; it removes the entry, so a round trip of None
				// leaves no NonFullScreenPageMode key in the file.
				this.SetProviderDictionaryEntry(NonFullScreenPageModeEntryInfo,
					(value != PdfPageMode.None ? PdfEnum.GetName(value) : null));
			}
		}

		/// <summary>
		/// Gets or sets a value indicating, whether a viewer application should the predominant
		/// reading order for text as right to left, it displays the file in a predominant right-to-left reading order.
		/// </summary>
		/// <value>
		/// <c>true</c> to set flag that set flag for application display in a predominant right-to-left
		/// reading order; otherwise, <c>false</c>.
		/// </value>
		public bool DirectionRightToLeft
		{
			get
			{
				// The as cast makes a non-name entry read the same as a missing one.
				PdfName name = this.GetProviderDictionary()?[DirectionEntryInfo] as PdfName;
				if (name == null)
					return false;
				// Only the exact name R2L reads as true; any other name, such as a left-to-right
				// value, reads as false.
				return name.Equals(directionR2LName);
			}
			set
			{
				// Setting false removes the entry instead of writing a left-to-right name, so
				// false and absent are stored identically.
				this.SetProviderDictionaryEntry(DirectionEntryInfo, (value ? directionR2LName : null));
			}
		}

		/// <summary>
		/// Gets or sets a value specifying the page boundary representing the area of a page
		/// that should be displayed when viewed on the screen. The default value is
		/// PdfPageBoundaryType.CropBox.
		/// </summary>
		public PdfPageBoundaryType ViewArea
		{
			get
			{
				// Missing entries and unmapped names fall back to CropBox, matching the default
				// stated above; a non-name entry throws InvalidCastException from the direct cast.
				return PdfEnum.GetEnum<PdfPageBoundaryType>((PdfName)this.GetProviderDictionary()?[ViewAreaEntryInfo])
					?? PdfPageBoundaryType.CropBox;
			}
			set
			{
				// CropBox is the default, so it is never written; choosing it removes the entry.
				// For example, setting MediaBox stores its name, and setting CropBox afterwards
				// deletes the key. ViewClip, PrintArea and PrintClip follow the same rule.
				this.SetProviderDictionaryEntry(ViewAreaEntryInfo,
					(value != PdfPageBoundaryType.CropBox ? PdfEnum.GetName(value) : null));
			}
		}

		/// <summary>
		/// Gets or sets a value specifying the page boundary to which the contents of a page
		/// shall be clipped when viewed on the screen. The default value is
		/// PdfPageBoundaryType.CropBox.
		/// </summary>
		public PdfPageBoundaryType ViewClip
		{
			get
			{
				return PdfEnum.GetEnum<PdfPageBoundaryType>((PdfName)this.GetProviderDictionary()?[ViewClipEntryInfo])
					?? PdfPageBoundaryType.CropBox;
			}
			set
			{
				this.SetProviderDictionaryEntry(ViewClipEntryInfo,
					(value != PdfPageBoundaryType.CropBox ? PdfEnum.GetName(value) : null));
			}
		}

		/// <summary>
		/// Gets or sets a value specifying the page boundary representing the area of a page
		/// that should be printed. The default value is PdfPageBoundaryType.CropBox.
		/// </summary>
		public PdfPageBoundaryType PrintArea
		{
			get
			{
				return PdfEnum.GetEnum<PdfPageBoundaryType>((PdfName)this.GetProviderDictionary()?[PrintAreaEntryInfo])
					?? PdfPageBoundaryType.CropBox;
			}
			set
			{
				this.SetProviderDictionaryEntry(PrintAreaEntryInfo,
					(value != PdfPageBoundaryType.CropBox ? PdfEnum.GetName(value) : null));
			}
		}

		/// <summary>
		/// Gets or sets a value specifying the page boundary to which the contents of a page
		/// shall be clipped when printed. The default value is PdfPageBoundaryType.CropBox.
		/// </summary>
		public PdfPageBoundaryType PrintClip
		{
			get
			{
				return PdfEnum.GetEnum<PdfPageBoundaryType>((PdfName)this.GetProviderDictionary()?[PrintClipEntryInfo])
					?? PdfPageBoundaryType.CropBox;
			}
			set
			{
				this.SetProviderDictionaryEntry(PrintClipEntryInfo,
					(value != PdfPageBoundaryType.CropBox ? PdfEnum.GetName(value) : null));
			}
		}

		/// <summary>
		/// Gets or sets a value specifying whether the application default page scaling is selected
		/// when a print dialog is displayed for this file. The default value is <c>true</c>.
		/// </summary>
		public bool PrintScalingAppDefault
		{
			get
			{
				// The as cast makes a non-name entry read the same as a missing one, which yields
				// the default of true.
				PdfName name = this.GetProviderDictionary()?[PrintScalingEntryInfo] as PdfName;
				if (name == null)
					return true;
				// Only the name None turns the application default off; any other name, recognized
				// or not, reads as true.
				return !name.Equals(printScalingNoneName);
			}
			set
			{
				// Only false is stored, as the name None; true removes the entry, since absence
				// already means true.
				this.SetProviderDictionaryEntry(PrintScalingEntryInfo,
					(value == false ? printScalingNoneName : null));
			}
		}



		/// <summary>
		/// Clear all values.
		/// </summary>
		public void Clear()
		{
			// Removes the whole dictionary rather than each entry, after which every property
			// reads its default: false for the flags, CropBox for the boundaries and true for
			// print scaling.
			this.RemoveProviderDictionary();
		}

		/// <summary>
		/// Gets a value specifying the page boundary representing the area of a page
		/// that should be printed or viewed on the screen.
		/// </summary>
		/// <param name="outputDevice">Type of output device.</param>
		internal PdfPageBoundaryType GetArea(PdfOutputDeviceType outputDevice)
		{
			// Every device type other than Printer, including any added later, takes the screen
			// setting.
			if (outputDevice == PdfOutputDeviceType.Printer)
				return this.PrintArea;
			else
				return this.ViewArea;
		}

		/// <summary>
		/// Gets a value specifying the page boundary to which the contents of a page
		/// shall be clipped when printed or viewed on the screen.
		/// </summary>
		/// <param name="outputDevice">Type of output device.</param>
		internal PdfPageBoundaryType GetClip(PdfOutputDeviceType outputDevice)
		{
			// As in GetArea, only Printer selects the print value; all other device types use
			// ViewClip.
			if (outputDevice == PdfOutputDeviceType.Printer)
				return this.PrintClip;
			else
				return this.ViewClip;
		}
	}
}
