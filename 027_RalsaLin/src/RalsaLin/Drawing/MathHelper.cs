using System;

namespace RalsaLin.Drawing
{
    internal static class MathHelper
    {
        /// <summary>Multiplies an angle in degrees to give it in radians.</summary>
        public const double DegToRad = Math.PI / 180;
    }
}
