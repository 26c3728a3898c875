/*
 * Provides shared image helpers as a Visual Basic standard module: two NewBitmap overloads (one
 * from a width and height, one from an Image passed by ref), creation of a Graphics from an Image,
 * and a wait routine. Three static temporary image fields are shared by every caller and are set
 * to null by the static constructor.
 */
using Microsoft.VisualBasic.CompilerServices;
using System.Drawing;
using System.Runtime.CompilerServices;

namespace Torlavo.mDPEImp
{
    [StandardModule]
    public sealed class Mdl_Images
    {
        private static Bitmap _temp_image_px;
        private static Graphics temp__m_BufferGraphics;
        private static Image _temp_image;
        [MethodImpl(MethodImplOptions.NoInlining)]
        public static Bitmap NewBitmap(int _w, int _h)
        {
            return null;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        public static Graphics Graphics_FromImage(Image ___m_BufferBitmap)
        {
            return null;
        }

        /// <summary>
        /// Because the Image is passed by ref, this overload may assign a new image to the caller's
        /// variable. Overload resolution picks it over the width and height version by argument
        /// type.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        public static Image NewBitmap(ref Image _image)
        {
            return null;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        public static void Patienter_x_secondes(int value)
        {
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        static Mdl_Images()
        {
            _temp_image_px = null;
            temp__m_BufferGraphics = null;
            _temp_image = null;
        }
    }
}
