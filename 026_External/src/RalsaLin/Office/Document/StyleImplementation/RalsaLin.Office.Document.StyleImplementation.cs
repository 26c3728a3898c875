/*
 * Declares the resolving contracts of the style layer. The list and list-level providers each
 * combine format providing, resolving and flyweight holding for their own data type. The
 * table-style provider adds a resolve overload that also takes style options and a row or cell.
 */
namespace  RalsaLin.Office.Document.StyleImplementation {
	internal interface IBackgroundColorElement {
		Color BackgroundColor { get; }
	} // end of RalsaLin.Office.Document.StyleImplementation.IBackgroundColorElement
	internal interface IListFormatProvider :
		IFormatProvider<ListFormatData>,
		IResolver<ListFormatData>,
		Utilities.Flyweight.IFlyweightProvider<ListFormatData> {
		int ListLevelNumber { get; set; }
	} // end of RalsaLin.Office.Document.StyleImplementation.IListFormatProvider
	internal interface IListLevelFormatCollectionProvider {
		IListLevelFormatProvider this[int index]{ get; }
	} // end of RalsaLin.Office.Document.StyleImplementation.IListLevelFormatCollectionProvider
	internal interface IListLevelFormatProvider :
		IFormatProvider<ListLevelFormatData>,
		IResolver<ListLevelFormatData>,
		Utilities.Flyweight.IFlyweightProvider<ListLevelFormatData> {
		object Key { get; }
		int Level { get; }
		/// <summary>
		/// Both values are nullable, but only Start can be set through this interface.
		/// </summary>
		int? Start { get; set; }
		int? StartOverride { get; }
		IFormatProvider<ParagraphFormatData> ParagraphFormatProvider { get; }
		IFormatProvider<CharacterFormatData> CharacterFormatProvider { get; }
	} // end of RalsaLin.Office.Document.StyleImplementation.IListLevelFormatProvider
	internal interface IResolver<T> {
		/// <summary>
		/// Implementers must assign the out value before any return, including one that returns
		/// false.
		/// </summary>
		bool TryResolve<U>(External.Func<T, U> resolverFunc, out U value);
	} // end of RalsaLin.Office.Document.StyleImplementation.IResolver
	internal interface ITableStyleFormatProvider<T> :
		IFormatProvider<T>,
		IResolver<T>,
		Utilities.Flyweight.IFlyweightProvider<T>
		where T : FormatData<T> {
		/// <summary>
		/// This overload sits beside the inherited IResolver&lt;T&gt;.TryResolve and is told apart
		/// by its two extra leading parameters; a call passing only resolverFunc binds to the
		/// inherited method.
		/// </summary>
		bool TryResolve<U>(Tables.TableStyleOptions styleOptions, Element tableRowOrCell, 
			External.Func<T, U> resolverFunc, out U value);
	} // end of RalsaLin.Office.Document.StyleImplementation.ITableStyleFormatProvider
} // end of RalsaLin.Office.Document.StyleImplementation
