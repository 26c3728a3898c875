/*
 * Presents the optional Fields array of a form action dictionary as a list of field names, where
 * each array item is either a string or a field dictionary. The absence of the array means "all
 * fields", and the array is created only when something is first written. The Excluded flag is not
 * kept in the array: it is read and written through the action's flags in the same dictionary.
 * Items are resolved to names by ConvertToFieldName, and names are written back as PdfString
 * values. The base conversion hooks and Source throw NotSupportedException, so item access goes
 * through the GetItem, SetItem, InsertItem, RemoveItem and IndexOfItem overrides.
 */
using System.Diagnostics;
using System.Linq;
using RalsaLin.Office.Pdf.Objects;

namespace RalsaLin.Office.Pdf.Forms
{
	internal sealed class PdfFormActionSelectedFieldCollection : PdfCollection<string>
	{
		#region Dictionary Entry Infos

		[DebuggerBrowsable( DebuggerBrowsableState.Never )]
		private static readonly PdfDictionaryEntryInfo FieldsEntryInfo = new PdfDictionaryEntryInfo( "Fields", PdfValueTypes.Array, 460, PdfVersion.PDF_1_0, PdfValueOptions.Optional );

		[DebuggerBrowsable( DebuggerBrowsableState.Never )]
		private static readonly PdfArrayItemInfo ItemInfo = new PdfArrayItemInfo( PdfValueTypes.String | PdfValueTypes.Dictionary, 460, PdfValueOptions.Required );

		#endregion

		#region Fields

		[DebuggerBrowsable( DebuggerBrowsableState.Never )]
		private readonly PdfDictionary dictionary;

		#endregion

		#region Init

		internal PdfFormActionSelectedFieldCollection( PdfDictionary dictionary )
			: base( ItemInfo )
		{
			this.dictionary = dictionary;
		}

		#endregion

		#region Source

		[DebuggerBrowsable( DebuggerBrowsableState.Never )]
		internal override PdfBasicCollection Source => throw new System.NotSupportedException();

		#endregion

		#region Properties

		[DebuggerBrowsable( DebuggerBrowsableState.Never )]
		private PdfArray Array
		{
			// A null result means the entry is absent, which All reports as true and ItemCount
			// reports as zero items.
			get => ( PdfArray ) this.dictionary[ FieldsEntryInfo ];
			set => this.dictionary[ FieldsEntryInfo ] = value;
		}

		/// <summary>
		/// Specifies whether all fields within this document or only specified ones should be exported (imported).
		/// </summary>
		public bool All
		{
			get => Array == null;
			set
			{
				// Without this check, setting All to false while it is already false would replace
				// the existing array with an empty one and drop every listed field.
				if( value != All )
				{
					// True removes the Fields entry, and false installs an empty array, so the
					// selection holds no fields until items are added.
					Array = ( value ? null : PdfArray.Create() );
				}
			}
		}

		/// <summary>
		/// Specifies whether fields contained in this collection are to be excluded rather than included when exporting (importing).
		/// </summary>
		public bool Excluded
		{
			get => PdfSubmitFormAction.GetFlags( this.dictionary ).HasFlag( PdfFormActionFlags.ExcludeSpecified );
			set
			{
				if( value != Excluded )
				{
					// Reads the current flags, sets or clears only the ExcludeSpecified bit in
					// that value, and writes the combined result back to the action dictionary.
					PdfSubmitFormAction.SetFlags( this.dictionary, ( PdfFormActionFlags ) EnumHelper.SetFlag( ( int ) PdfSubmitFormAction.GetFlags( this.dictionary ), ( int ) PdfFormActionFlags.ExcludeSpecified, value ) );
				}
			}
		}

		#endregion

		#region Methods

		/// <summary>
		/// Creating the array here also flips All from true to false as a side effect of the first
		/// write.
		/// </summary>
		private PdfArray GetOrCreateArray()
		{
			var array = Array;
			if( array == null )
			{
				Array = array = PdfArray.Create();
			}
			return array;
		}

		#endregion

		#region Base Overrides

		/// <summary>
		/// Adds a PDF form field to this collection.
		/// </summary>
		/// <param name="field">
		/// PDF form field to add.
		/// </param>
		/// <exception cref="System.ArgumentNullException">
		/// 	<paramref name="field"/> is <see langword="null"/>.
		/// </exception>
		public void Add( PdfField field )
		{
			if( field == null )
			{
				throw new System.ArgumentNullException( nameof( field ) );
			}
			var array = GetOrCreateArray();
			// A field with an indirect dictionary is stored as that reference, and otherwise its
			// name is stored as a string. The cast gives both operands of ?? the same type.
			array.InsertValue( array.Count, ItemInfo, ( PdfBasicObject ) field.Dictionary.Indirect ?? PdfString.Create( field.Name ) );
		}

		/// <summary>
		/// A missing array reads as an empty collection, not as an error.
		/// </summary>
		private protected override int ItemCount => this.Array?.Count ?? 0;

		private protected override int ItemsVersion => this.Array?.Version ?? 0;

		private protected override string ConvertItem( PdfBasicObject value )
		{
			throw new System.NotSupportedException();
		}

		private protected override PdfBasicObject ConvertBackItem( string item )
		{
			throw new System.NotSupportedException();
		}

		private protected override string GetItem( int index )
		{
			if( index < 0 || index >= ItemCount )
			{
				throw new System.ArgumentOutOfRangeException( nameof( index ), index, Messages.ArgumentOutOfRange( 0, ItemCount - 1 ) );
			}
			var fieldNameOrField = this.Array?[ index, ItemInfo ];
			if( fieldNameOrField == null )
			{
				return null;
			}
			return ConvertToFieldName( fieldNameOrField );
		}

		private protected override void SetItem( int index, string item )
		{
			if( index < 0 || index >= ItemCount )
			{
				throw new System.ArgumentOutOfRangeException( nameof( index ), index, Messages.ArgumentOutOfRange( 0, ItemCount - 1 ) );
			}
			if( item == null )
			{
				throw new System.ArgumentNullException( nameof( item ) );
			}
			// Always stores a string, so an item that held a field dictionary reference is
			// replaced by a plain name.
			GetOrCreateArray()[ index, ItemInfo ] = PdfString.Create( item );
		}

		private protected override void InsertItem( int index, string item )
		{
			// The index may equal ItemCount so that callers can append; for example, with 3 items
			// the valid indices are 0 to 3.
			if( index < 0 || index > ItemCount )
			{
				throw new System.ArgumentOutOfRangeException( nameof( index ), index, Messages.ArgumentOutOfRange( 0, ItemCount ) );
			}
			if( item == null )
			{
				throw new System.ArgumentNullException( nameof( item ) );
			}
			GetOrCreateArray().InsertValue( index, ItemInfo, PdfString.Create( item ) );
		}

		private protected override void RemoveItem( int index )
		{
			// There is no range check here, and when the array is absent the call does nothing.
			this.Array?.RemoveAt( index );
		}

		private protected override int IndexOfItem( string item )
		{
			var array = this.Array;
			if( array != null )
			{
				for( var i = 0; i < array.Count; i++ )
				{
					// Dictionary items are compared by their resolved field name. string.Equals is
					// ordinal, so "Name" and "name" count as different items.
					if( string.Equals( ConvertToFieldName( array[ i, ItemInfo ] ), item ) )
					{
						return i;
					}
				}
			}
			return -1;
		}

		private static string ConvertToFieldName( PdfBasicObject obj )
		{
			if( obj is PdfDictionary dictionary )
			{
				// Reuses the field object already attached to the dictionary, and otherwise builds
				// one through PdfField.CreateField only to read its Name.
				return ( dictionary.AttachedObject != null ? ( PdfField ) dictionary.AttachedObject : PdfField.CreateField( dictionary ) ).Name;
			}
			if( obj is PdfString str )
			{
				return str.ToString();
			}
			return null;
		}

		#endregion
	}
}
