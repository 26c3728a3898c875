/*
 * Base for objects that become read-only once frozen; subclasses call ExceptionIfFrozen before
 * making changes.
 */
using System;

namespace RalsaLin.Document.Utilities.Flyweight
{
	internal abstract class Freezable
	{
		public bool IsFrozen
		{
			get;
			private set;
		}

		public void Freeze()
		{
			FreezeFields();
			// Set only after FreezeFields, so that subclasses freeze their own members first.
			IsFrozen = true;
		}

		protected virtual void FreezeFields()
		{
		}

		protected void ExceptionIfFrozen()
		{
			if (IsFrozen)
			{
				throw new InvalidOperationException("Can't modify a frozen object.");
			}
		}

		internal static void FreezeObject(Freezable freezable)
		{
			if (freezable != null && freezable.IsFrozen == false)
			{
				freezable.Freeze();
			}
		}
	}
}
