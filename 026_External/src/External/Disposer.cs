using System;

namespace External
{
	/// <summary>
	/// Provides basic functionality to dispose a resource.
	/// </summary>
	internal struct Disposer<T> : IDisposable
	{
		/// <summary>
		/// The action runs on every Dispose call. Because this is a struct, each copy holds the
		/// same action and parameter.
		/// </summary>
		readonly Action<T> action;
		readonly T parameter;

		/// <summary>
		/// Initializes a new instance of the <see cref="Disposer&lt;T>"/> structure.
		/// </summary>
		/// <param name="action">The <see cref="Action&lt;T>"/> to dispose.</param>
		/// <param name="parameter"></param>
		public Disposer(Action<T> action, T parameter)
		{
			this.action = action;
			this.parameter = parameter;
		}

		/// <summary>
		/// Performs the action specified as first parameter of the constructor.
		/// </summary>
		public void Dispose()
		{
			// Throws NullReferenceException if the struct was default-constructed, because action
			// is then null.
			this.action(this.parameter);
		}
	}
}
