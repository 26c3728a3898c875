/*
 * Holds one picture as raw bytes together with a name and a label, each exposed through a plain
 * get/set property with no checks.
 */
namespace Torlavo.Virtualisation
{
    public class C_Z_ERNT_CARTES_PIC

    {
       
        private byte[] _Pic;

       
        private string _Pic_Name;
        private string _Pic_Label;


        public C_Z_ERNT_CARTES_PIC()
        {

        }


        /// <summary>
        /// Stores and returns the same array reference, so changes the caller makes to the bytes
        /// show through this property.
        /// </summary>
        public byte[] Pic
        {
            get
            {
                return _Pic;
            }
            set
            {
                _Pic = value;
            }
        }
        public string PicName
        {
            get
            {
                return _Pic_Name;
            }
            set
            {
                _Pic_Name = value;
            }
        }
        public string PicLabel
        {
            get
            {
                return _Pic_Label;
            }
            set
            {
                _Pic_Label = value;
            }
        }

    }
}
