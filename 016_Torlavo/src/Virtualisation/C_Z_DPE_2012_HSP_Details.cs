/*
 * Stores three string values, Local, Surface and HSP, as a plain record with public getters and
 * setters and a parameterless constructor.
 */
namespace Torlavo.Virtualisation
{
    public class C_Z_DPE_2012_HSP_Details
    {
        private string _Local;
        /// <summary>
        /// Surface and HSP are held as text, so this class neither parses nor checks them and
        /// accepts any value as set, null included.
        /// </summary>
        private string _Surface;
        private string _HSP;
        public C_Z_DPE_2012_HSP_Details()
        {

        }

        public string Local
        {
            get
            {
                return _Local;
            }
            set
            {
                _Local = value;
            }
        }
        public string Surface
        {
            get
            {
                return _Surface;
            }
            set
            {
                _Surface = value;
            }
        }
        public string HSP
        {
            get
            {
                return _HSP;
            }
            set
            {
                _HSP = value;
            }
        }
    }
}
