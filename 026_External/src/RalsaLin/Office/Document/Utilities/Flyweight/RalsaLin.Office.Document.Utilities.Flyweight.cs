namespace  RalsaLin.Office.Document.Utilities.Flyweight {
	/// <summary>
	/// Item is the shared instance, and Factory is where instances are obtained.
	/// </summary>
	internal interface IFlyweightProvider<T>
		where T : Flyweight<T> {
		T Item { get; set; }
		FlyweightFactory<T> Factory { get; }
	} // end of RalsaLin.Office.Document.Utilities.Flyweight.IFlyweightProvider
} // end of RalsaLin.Office.Document.Utilities.Flyweight
