using System;
using DPE;
using Xunit;

namespace Torlavo.Tests.DPE005
{
    public class DpeCalculTests
    {
        [Fact]
        public void Run_refuses_a_building_without_installation()
        {
            var b = new batiment { SH = 100, departement = 75 };
            b.enveloppe.DR = 10;
            var e = Assert.Throws<ArgumentException>(() => b.Run());
            Assert.Contains("installation", e.Message);
        }
    }
}
