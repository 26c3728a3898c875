/*
 * Two lookups on colour space names: the starting colour for a space, chosen by its component
 * count, and the device space (gray, RGB or CMYK) that a named resource colour space reduces to.
 */
using System;
using System.Collections.Generic;
using System.Windows.Media;

namespace External.Fixed.Pdf.Content
{
	internal static class ColorConverter
	{
		public static double[] GetDefaultColor(string colorSpace)
		{
			switch (colorSpace)
			{
				case "DeviceGray":
				case "DefaultGray":
				case "CalGray":
				case "Indexed":
					return External.Fixed.Content.DrawingState.SingleZeroArray;

				case "DeviceRGB":
				case "DefaultRGB":
				case "Lab":
					return External.Fixed.Content.DrawingState.TripleZeroArray;

				case "DeviceCMYK":
				case "DefaultCMYK":
					return External.Fixed.Content.DrawingState.QuadrupleZeroLastOneArray;

				case "Pattern":
				case "ICCBased":
				case "Separation":
				case "DeviceN":
				default:
					return External.Fixed.Content.DrawingState.EmptyArray;
			}
		}

		public static string GetDeviceColorSpace(string colorSpace, Dictionary resources)
		{
			switch (colorSpace)
			{
				case "DeviceGray":
				case "DeviceRGB":
				case "DeviceCMYK":
				case "Pattern":
					return colorSpace;
			}

			// Any other name is looked up in the resources' ColorSpace dictionary, so resources
			// must not be null; without a ColorSpace dictionary the name comes back unchanged.
			Dictionary namedColorSpaces = resources.GetDictionary("ColorSpace");
			if (namedColorSpaces == null)
				return colorSpace;

			int iccComponents = 0;
			object colorSpaceObject = namedColorSpaces[colorSpace];

			string alternateColorSpace = colorSpaceObject as string;
			if (alternateColorSpace == null)
			{
				// An entry that is absent, or an array that is not ICCBased, stays unresolved;
				// only an ICCBased array is opened, for its component count N and its Alternate.
				Array array = (Array)colorSpaceObject;
				if (array != null && array[0] as string == "ICCBased")
				{
					Dictionary stream = (Dictionary)array[1];
					iccComponents = stream.GetInteger("N");
					alternateColorSpace = stream["Alternate"] as string;
				}
			}

			if (alternateColorSpace == "DeviceGray" || alternateColorSpace == "DeviceRGB" || alternateColorSpace == "DeviceCMYK")
				return alternateColorSpace;

			// Without a device Alternate the component count decides, e.g. /CS0 as ICCBased with N
			// 3 gives DeviceRGB; anything else returns the original name.
			switch (iccComponents)
			{
				case 1:
					return "DeviceGray";
				case 3:
					return "DeviceRGB";
				case 4:
					return "DeviceCMYK";
			}

			return colorSpace;
		}
	}
}
