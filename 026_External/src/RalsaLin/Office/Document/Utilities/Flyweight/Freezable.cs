using System;

namespace RalsaLin.Office.Document.Utilities.Flyweight
{
	/// <summary>
	/// Base class for objects that can be made read-only.
	/// </summary>
	internal abstract class Freezable
	{
		private bool isFrozen;

		/// <summary>
		/// Gets whether the object has been frozen.
		/// </summary>
		public bool IsFrozen
		{
			get
			{
				return isFrozen;
			}
			private set
			{
				isFrozen = value;
			}
		}

		/// <summary>
		/// Makes the object read-only.
		/// </summary>
		public void Freeze()
		{
			// Freeze runs once; repeat calls do nothing, so FreezeFields is never called twice.
			if (!IsFrozen)
			{
				FreezeFields();
				IsFrozen = true;
			}
		}

		/// <summary>
		/// Freezes the fields of a derived object.
		/// </summary>
		protected virtual void FreezeFields()
		{
		}

		/// <summary>
		/// Throws when the object has been frozen.
		/// </summary>
		protected void ExceptionIfFrozen()
		{
			// Derived setters call this before they change state, so they throw once Freeze has
			// run.
			if (IsFrozen)
			{
				throw new InvalidOperationException("The object is frozen and cannot be modified.");
			}
		}

		internal static void FreezeObject(Freezable freezable)
		{
			// A null argument is ignored rather than thrown.
			if (freezable != null)
			{
				freezable.Freeze();
			}
		}

		protected Freezable()
		{
		}
	}
}
