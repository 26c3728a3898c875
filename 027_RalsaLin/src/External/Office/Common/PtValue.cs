namespace External.Office.Common
{
    internal class PtValue
    {
        public double Value;
        public PtValue(double value)
        {
            Value = value;
        }
        public double ToPoints()
        {
            return Value / 12700.0;
        }
        public int ToEmu()
        {
            return (int)(ToCm() * 360000);
        }
        public double ToCm()
        {
            return ToPoints() * 2.54 / 72.0;
        }
        public override string ToString()
        {
            return ToPoints() + "pt";
        }
    }
}
