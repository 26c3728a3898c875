namespace RalsaLin.Caching {

	/// <summary>
	/// Interface for a field provider.
	/// </summary>
	/// <typeparam name="TValue">the type of data.</typeparam>
	internal interface IFieldProvider<TValue> where TValue : IFreezable {

		/// <summary>
		/// Gets or sets the field.
		/// </summary>
		TValue Field { get; set; }
	}

}
