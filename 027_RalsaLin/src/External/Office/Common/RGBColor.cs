namespace External.Office.Common
{
	internal struct RGBColor
	{
		public readonly string SixDigitHexCodeOrAuto;
		public string SixDigitHexCode
		{
			get
			{
				string result;
				if (this.SixDigitHexCodeOrAuto == "auto")
				{
					result = "000000";
				}
				else
				{
					result = this.SixDigitHexCodeOrAuto;
				}
				return result;
			}
		}
		public RGBColor(int cv)
		{
			byte b = (byte)(cv & 0xFF);
			this.SixDigitHexCodeOrAuto = string.Concat(new object[]
			{
				b.ToString("X2"),
				((byte)(cv >> 8 & 0xFF)).ToString("X2"),
				((byte)(cv >> 16 & 0xFF)).ToString("X2")
			});
		}
	}
}
