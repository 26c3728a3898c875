/*
 * Pairs a Bitmap with an integer id and a name; an instance can be built empty, from the three
 * values, or as a field-by-field copy of another instance.
 */
using System.Drawing;

namespace Torlavo.Virtualisation
{
    public class C_General_Plan_Images
    {
        private int _PicId = 0;
        private Bitmap _Pic = null;
        private string _PicName = "";

        public C_General_Plan_Images()
        { }

        public C_General_Plan_Images(int __PicId, Bitmap __Pic, string __PicName)
        {
            _PicId = __PicId;
            _Pic = __Pic;
            _PicName = __PicName;
        }
 
        public  C_General_Plan_Images(C_General_Plan_Images __C_General_Plan_Images)
        {
            // The is test fails for null, so a null source leaves the defaults of 0, a null Bitmap
            // and an empty name.
            if (__C_General_Plan_Images is C_General_Plan_Images){
                C_General_Plan_Images cC_General_Plan_Images = (C_General_Plan_Images)__C_General_Plan_Images;
                _PicId = __C_General_Plan_Images.PicId;
                // Only the Bitmap reference is copied, so both instances share one image, and
                // disposing it through either one affects the other.
                _Pic = __C_General_Plan_Images.Pic;
                _PicName = cC_General_Plan_Images.PicName;
            }
        }

        public int PicId
        {
            get { return _PicId; }
            set { _PicId = value; }
        }

        public Bitmap Pic
        {
            get { return _Pic; }
            set { _Pic = value; }
        }

        public string PicName
        {
            get { return _PicName; }
            set { _PicName = value; }
        }
    }
}
