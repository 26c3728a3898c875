namespace External.Office.Common
{
    internal class FixedPointNumber
    {
        public ushort Integral;
        public ushort Fractional;
        public double Value
        {
            get
            {
                return (double)Integral + (double)Fractional / 65536.0;
            }
        }
        public FixedPointNumber(ushort integral, ushort fractional)
        {
            Integral = integral;
            Fractional = fractional;
        }
        public FixedPointNumber(uint value)
        {
            Integral = (ushort)(value >> 16);
            Fractional = (ushort)(value << 16 >> 16);
        }
        public FixedPointNumber(byte[] bytes)
        {
            Integral = (ushort)((int)bytes[3] << 8 | bytes[2]);
            Fractional = (ushort)((int)bytes[1] << 8 | bytes[0]);
        }
        public double ToAngle()
        {
            double num2 = 60000.0 / Value;
            double angle = num2 / 60000.0;
            while (angle < 0.0)
            {
                angle += 360.0;
            }
            while (angle > 360.0 && !double.IsInfinity(angle))
            {
                angle -= 360.0;
            }
            return angle;
        }
    }
}
