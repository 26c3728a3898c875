using System;
using System.Collections.Generic;
using System.Reflection;
using Xunit;

namespace Torlavo.Tests.CS
{
    /// <summary>
    /// The document library (part 027): a set built from a collection that holds an item twice.
    /// </summary>
    public class RalsaLinSetCollectionTests
    {
        private static readonly Assembly RalsaLin = typeof(RalsaLin.Document.Layout).Assembly;

        [Fact]
        public void ASetBuiltFromACollectionWithAnItemTwiceHoldsItOnceAndLosesItOnRemove()
        {
            Type setType = RalsaLin.GetType("RalsaLin.Collections.SetCollection`1", true).MakeGenericType(typeof(string));
            var set = (IList<string>)Activator.CreateInstance(setType, BindingFlags.Instance | BindingFlags.Public, null,
                new object[] { (ICollection<string>)new[] { "cave", "cave", "grenier" } }, null);

            Assert.True(set.Remove("cave"));

            Assert.False(set.Contains("cave"));
            Assert.Equal(new[] { "grenier" }, set);
        }
    }
}
