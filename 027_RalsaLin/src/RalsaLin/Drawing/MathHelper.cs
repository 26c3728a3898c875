// Written from its callers in this library (no copy of it stands in the sources).
using System;

namespace RalsaLin.Drawing
{
    internal static class MathHelper
    {
        /// <summary>Multiplies an angle in degrees to give it in radians.</summary>
        public const double DegToRad = Math.PI / 180;
    }
}
