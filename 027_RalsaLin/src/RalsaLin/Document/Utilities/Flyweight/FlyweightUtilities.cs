using System;

namespace RalsaLin.Document.Utilities.Flyweight
{
	internal static class FlyweightUtilities
	{
		/// <summary>
		/// Allows a property or a method that deals with an immutable property to be invoked with no knowledge of whether
		///	the property is open or closed.
		/// </summary>
		public static void ExecuteModify<T>(this IFlyweightProvider<T> provider, Action<T> action) where T : Flyweight<T>
		{
			var propertyValue = provider.Item;
			//If the property is frozen, it means the item may have been shared and any further updates should be made to a copy.
			if(propertyValue.IsFrozen)
			{
				//So we create a copy here before modifying it.
				provider.Item = propertyValue = propertyValue.Clone();
				// The copy is open, so the action changes only this provider's item and leaves
				// other sharers untouched.
				action(propertyValue);

				// Without a factory the copy stays open and is never shared with equal items.
				if(provider.Factory != null)
				{
					provider.Factory.AddItem(provider);
				}
			}
			else
			{
				action(propertyValue);
			}
		}

		/// <summary>
		/// The returned instance is frozen, so callers that change it must go through a copy.
		/// </summary>
		public static T CreateEmpty<T>() where T : Freezable, new()
		{
			var emptyObject = new T();
			emptyObject.Freeze();

			return emptyObject;
		}
	}
}
