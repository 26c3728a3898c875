/*
 * Names color space families, numbered 0 to 10 in declaration order; DeviceGray is zero and so the
 * default, and the enum is internal by default.
 */
using RalsaLin.Pdf.Objects;

using System.Reflection;

namespace RalsaLin.Pdf.Content.Colors
{
    [Obfuscation]
	enum PdfColorSpaceFamily
	{
        DeviceGray,

        DeviceRGB,

        DeviceCMYK,

        CalGray,

        CalRGB,

        Lab,

        ICCBased,

        Indexed,

        Pattern,

        Separation,

        DeviceN
	}
}
