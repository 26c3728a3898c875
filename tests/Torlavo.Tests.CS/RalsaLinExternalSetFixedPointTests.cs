using System;
using System.Collections.Generic;
using System.Reflection;
using System.Threading.Tasks;
using Xunit;

namespace Torlavo.Tests.CS
{
    /// <summary>
    /// The External helpers of part 027 (the copy that is built of 026's files): a set whose
    /// item is overwritten with a value it already holds elsewhere, and the angle of a zero fixed-point number.
    /// </summary>
    public class RalsaLinExternalSetFixedPointTests
    {
        private static readonly Assembly RalsaLin = typeof(RalsaLin.Document.Layout).Assembly;

        private static Type TypeOf(string name) => RalsaLin.GetType(name, true);

        [Fact]
        public void ASetKeepsItsItemWhenAValueHeldElsewhereIsRefused()
        {
            var set = (IList<string>)Activator.CreateInstance(TypeOf("RalsaLin.Collections.SetCollection`1").MakeGenericType(typeof(string)));
            set.Add("a");
            set.Add("b");

            Assert.Throws<ArgumentException>(() => set[1] = "a");
            Assert.Equal(1, set.IndexOf("b"));
            Assert.True(set.Contains("b"));
        }

        [Fact]
        public void TheAngleOfAZeroFixedPointNumberIsReturned()
        {
            object number = Activator.CreateInstance(TypeOf("External.Office.Common.FixedPointNumber"), 0u);
            MethodInfo toAngle = number.GetType().GetMethod("ToAngle");

            Task angle = Task.Run(() => toAngle.Invoke(number, null));

            Assert.True(angle.Wait(TimeSpan.FromSeconds(10)));
        }
    }
}
