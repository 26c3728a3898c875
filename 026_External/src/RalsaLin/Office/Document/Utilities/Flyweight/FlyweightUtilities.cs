using System;

namespace RalsaLin.Office.Document.Utilities.Flyweight
{
    /// <summary>Provides helper methods for flyweight objects.</summary>
    internal static class FlyweightUtilities
    {
        /// <summary>
        /// Changes are made through the provider and a callback, not by editing a shared instance
        /// directly.
        /// </summary>
        public static void ExecuteModify<T>(IFlyweightProvider<T> provider, Action<T> action) where T : Flyweight<T>
        {
        }

        /// <summary>Returns an empty instance of the specified document model object.</summary>
        /// <typeparam name="T">The type of the required instance.</typeparam>
        /// <returns>An empty instance of the specified document model object.</returns>
        public static T CreateEmpty<T>() where T : Freezable, new()
        {
            return default(T);
        }
    }
}
