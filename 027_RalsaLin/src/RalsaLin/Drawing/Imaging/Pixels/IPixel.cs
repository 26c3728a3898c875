// Written from its callers in this library (no copy of it stands in the sources).
using System;
using System.Collections.Generic;

namespace RalsaLin.Drawing.Imaging.Pixels
{
    internal interface IPixel
    {
        int Channel { get; set; }
    }

    internal interface ISmallPixel
    {
    }
}
