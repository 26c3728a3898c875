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
