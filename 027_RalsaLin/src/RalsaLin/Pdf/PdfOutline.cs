/*
 * Represents one outline item stored in a PDF dictionary: its title, its Parent, Prev and Next
 * links, a destination or action, the C and F entries and a collection of child items. Dest and A
 * exclude each other, so setting either one through Destination, DestinationName or the action
 * provider clears the other. Closed is encoded as the sign of the child collection's visible
 * count, and a change is passed on to the parent collection. Clone copies an item and its children
 * recursively. A factory registered in the static constructor wraps dictionaries as outlines, and
 * each instance attaches itself to its dictionary.
 */
using System;
using System.Diagnostics;
using RalsaLin.Pdf.Actions;
using RalsaLin.Pdf.Objects;
using RalsaLin.Pdf.Text;

namespace RalsaLin.Pdf
{
	internal sealed class PdfOutline : PdfObject, IPdfActionProvider, IPdfDestinationOrActionsProvider
	{
		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		private readonly PdfDictionary dictionary;

		/// <summary>
		/// Created on first access, then reused.
		/// </summary>
		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		private PdfOutlineCollection? outlines;

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		private PdfActionCollection? actions;

		/// <summary>
		/// Title is required, which the Title getter relies on.
		/// </summary>
		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		private static readonly PdfDictionaryEntryInfo TitleEntryInfo = new PdfDictionaryEntryInfo(
			"Title",
			PdfValueTypes.String,
			376,
			PdfVersion.PDF_1_0,
			PdfValueOptions.Required);

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		private static readonly PdfDictionaryEntryInfo ParentEntryInfo = new PdfDictionaryEntryInfo(
			"Parent",
			PdfValueTypes.Dictionary,
			376,
			PdfVersion.PDF_1_0,
			PdfValueOptions.Indirect);

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		private static readonly PdfDictionaryEntryInfo PrevEntryInfo = new PdfDictionaryEntryInfo(
			"Prev",
			PdfValueTypes.Dictionary,
			376,
			PdfVersion.PDF_1_0,
			PdfValueOptions.Indirect);

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		private static readonly PdfDictionaryEntryInfo NextEntryInfo = new PdfDictionaryEntryInfo(
			"Next",
			PdfValueTypes.Dictionary,
			376,
			PdfVersion.PDF_1_0,
			PdfValueOptions.Indirect);

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		private static readonly PdfDictionaryEntryInfo DestEntryInfo = new PdfDictionaryEntryInfo(
			"Dest",
			PdfValueTypes.Name | PdfValueTypes.String | PdfValueTypes.Array,
			377,
			PdfVersion.PDF_1_0,
			PdfValueOptions.Optional);

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		private static readonly PdfDictionaryEntryInfo AEntryInfo = new PdfDictionaryEntryInfo(
			"A",
			PdfValueTypes.Dictionary,
			377,
			PdfVersion.PDF_1_1,
			PdfValueOptions.Optional);

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		private static readonly PdfDictionaryEntryInfo CEntryInfo = new PdfDictionaryEntryInfo(
			"C",
			PdfValueTypes.Array,
			377,
			PdfVersion.PDF_1_4,
			PdfValueOptions.Optional);

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		private static readonly PdfDictionaryEntryInfo FEntryInfo = new PdfDictionaryEntryInfo(
			"F",
			PdfValueTypes.Number,
			377,
			PdfVersion.PDF_1_4,
			PdfValueOptions.Optional);

		internal override PdfBasicCollection Source => this.dictionary;
		internal override PdfDictionary Dictionary => this.dictionary;

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		internal PdfDictionary? ParentDictionary => (PdfDictionary?)this.dictionary[in PdfOutline.ParentEntryInfo];

		public PdfOutlineCollection? ParentCollection
		{
			get
			{
				PdfDictionary? parent = this.ParentDictionary;
				return parent is null
					? null
					: parent.AttachedObject switch
					{
						PdfOutlineCollection collection => collection,
						PdfOutline outline => outline.Outlines,
						_ => throw new InvalidOperationException(),
					};
			}
			// Stores the collection's dictionary, or removes the entry for null.
			internal set => this.dictionary[in PdfOutline.ParentEntryInfo] = value?.Dictionary;
		}

		public PdfOutline? Parent => this.ParentCollection?.Parent;

		internal static PdfOutline Create()
		{
			// Builds a new dictionary and runs Initialize; the constructor attaches the new
			// outline to it.
			PdfOutline outline = new(PdfDictionary.Create());
			outline.Initialize();
			return outline;
		}

		static PdfOutline()
		{
			// Registers a factory that wraps a dictionary in a PdfOutline, which
			// GetOrCreateAttachedObject can use.
			PdfBasicCollection.RegisterAttachedObjectFactory(PdfObjectFactory.FromDictionary(dictionary => new PdfOutline(dictionary)));
		}

		private PdfOutline(PdfDictionary dictionary)
		{
			this.dictionary = dictionary;
			// Links the dictionary back to this wrapper, so later lookups through AttachedObject
			// return the same instance.
			this.dictionary.AttachedObject = this;
		}

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		private bool HasOutlines => PdfOutlineCollection.HasDescendants(this.dictionary);

		public PdfOutlineCollection Outlines => this.outlines ??= new PdfOutlineCollection(this.dictionary);

		public string Title
		{
			// Title is a required entry, so the getter reads it without a null check.
			get => ((PdfString)this.dictionary[in PdfOutline.TitleEntryInfo]!).ToString();
			set => this.dictionary[in PdfOutline.TitleEntryInfo] = (value is not null)
				? PdfString.Create(value)
				: throw new ArgumentNullException(nameof(value));
		}

		public PdfOutline? Previous
		{
			// Reuses the outline already attached to the linked dictionary, or creates one for it.
			get => this.dictionary.GetValue<PdfDictionary>(PdfOutline.PrevEntryInfo)?.GetOrCreateAttachedObject<PdfOutline>();
			internal set => this.dictionary[in PdfOutline.PrevEntryInfo] = value?.Dictionary;
		}

		public PdfOutline? Next
		{
			get => this.dictionary.GetValue<PdfDictionary>(PdfOutline.NextEntryInfo)?.GetOrCreateAttachedObject<PdfOutline>();
			internal set => this.dictionary[in PdfOutline.NextEntryInfo] = value?.Dictionary;
		}

		public PdfDestination? Destination
		{
			get
			{
				PdfBasicObject? entry = this.dictionary[in PdfOutline.DestEntryInfo];
				// A name or string is a named destination looked up against the owning document;
				// an array is an explicit destination; anything else gives null.
				return entry?.ObjectType switch
				{
					PdfBasicObjectType.Name or PdfBasicObjectType.String => PdfDestination.FromNameOrString(entry, (PdfDocument?)this.dictionary.Root?.AttachedObject),
					PdfBasicObjectType.Array => PdfDestination.FromArray((PdfArray)entry),
					_ => null,
				};
			}
			set
			{
				if (value is not null)
				{
					// Setting a destination removes the action, since an item keeps only one of
					// Dest and A.
					this.dictionary[PdfOutline.DestEntryInfo] = value.array.AsSettable(true);
					this.dictionary[PdfOutline.AEntryInfo] = null;
				}
				else
				{
					// Clearing with null removes only Dest and leaves A as it is.
					this.dictionary[PdfOutline.DestEntryInfo] = null;
				}
			}
		}

		public string? DestinationName
		{
			// Returns the name text or the string decoded as bytes; an array destination gives
			// null.
			get => this.dictionary[in PdfOutline.DestEntryInfo] switch
			{
				PdfName name => name.ToString(),
				PdfString str => str.ToString(PdfEncoding.Byte),
				_ => null,
			};
			set
			{
				if (value is not null)
				{
					// Stored as a byte-encoded literal string, which clears the action as
					// Destination does.
					this.dictionary[PdfOutline.DestEntryInfo] = PdfString.Create(value, PdfEncoding.Byte, PdfStringForm.Literal);
					this.dictionary[PdfOutline.AEntryInfo] = null;
				}
				else
				{
					this.dictionary[PdfOutline.DestEntryInfo] = null;
				}
			}
		}

		public PdfActionCollection Actions => this.actions ??= new PdfActionCollection(this);

		public bool Closed
		{
			get => this.Outlines.VisibleCount < 0;
			set
			{
				int count = this.Outlines.VisibleCount;
				// Flips the sign only when there are children and the state differs; for example,
				// count 3 with value true becomes -3, and -3 is passed to the parent; a count of 0
				// is left unchanged.
				if (count != 0 && (count < 0) != value)
				{
					this.Outlines.VisibleCount = count = -count;
					this.ParentCollection?.UpdateVisibleCount(count);
				}
			}
		}

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		private PdfArray? CEntry
		{
			get => (PdfArray?)this.dictionary.GetValue(PdfOutline.CEntryInfo);
			set
			{
				// An array whose first three items are the integer zero is not stored, so the
				// entry is removed.
				if (value is not null && PdfInteger.Zero.Equals(value[0]) && PdfInteger.Zero.Equals(value[1]) && PdfInteger.Zero.Equals(value[2]))
					value = null;

				this.dictionary[PdfOutline.CEntryInfo] = value?.AsSettable(true);
			}
		}

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		private PdfInteger? FEntry
		{
			get => this.dictionary.GetValue<PdfInteger>(PdfOutline.FEntryInfo);
			// Null or zero removes the F entry.
			set => this.dictionary[PdfOutline.FEntryInfo] = value is null || value.Value == 0 ? null : value;
		}

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		PdfDictionary? IPdfActionProvider.First
		{
			get => (PdfDictionary?)this.dictionary[PdfOutline.AEntryInfo];
			set
			{
				// Setting an action removes Dest; clearing it leaves Dest alone.
				this.dictionary[PdfOutline.AEntryInfo] = value?.AsSettable(false);
				if (value is not null)
				{
					this.dictionary[PdfOutline.DestEntryInfo] = null;
				}
			}
		}

		public PdfDestination SetDestination(PdfPage? page, PdfDestinationViewType viewType, params double?[]? parameters)
		{
			// Builds the destination and then assigns it through Destination, so any action is
			// cleared.
			PdfDestination destination = PdfDestination.Create();

			destination.Page = page;
			destination.SetView(viewType, parameters);

			this.Destination = destination;

			return destination;
		}

		public override string ToString()
		{
			return this.Title;
		}

		internal PdfOutline Clone(PdfCloneContext context)
		{
			// Copies the title, then the destination or actions, then C and F, then the children
			// recursively.
			PdfOutline outline = PdfOutline.Create();
			outline.Title = this.Title;

			outline.CloneDestinationOrActions(this, context, false);

			outline.CEntry = this.CEntry;
			outline.FEntry = this.FEntry;

			if (this.HasOutlines)
			{
				foreach (PdfOutline item in this.Outlines)
				{
					outline.Outlines.Add(item.Clone(context));
				}

				// Set after the children are added, because Closed changes nothing while the
				// visible count is zero.
				outline.Closed = this.Closed;
			}

			return outline;
		}

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		PdfBasicObject IPdfDestinationOrActionsProvider.DestEntry
		{
			get => this.dictionary[in PdfOutline.DestEntryInfo];
			set => this.dictionary[PdfOutline.DestEntryInfo] = value;
		}

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		PdfBasicObject IPdfDestinationOrActionsProvider.AEntry
		{
			get => this.dictionary[in PdfOutline.AEntryInfo];
			set => this.dictionary[PdfOutline.AEntryInfo] = value;
		}
	}
}
