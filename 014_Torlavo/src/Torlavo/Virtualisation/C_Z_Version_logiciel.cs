/*
 * Holds three version strings for the software (a label, a number and a date) as plain read/write
 * properties, with no checks and no defaults beyond null.
 */
namespace Torlavo.Virtualisation
{
    class C_Z_Version_logiciel
    {
        /// <summary>
        /// Each backing field stays null until its setter runs, and each getter returns the stored
        /// value unchanged.
        /// </summary>
        private string _Version_TORLAVO;
        private string _Version_TORLAVO_num;
        private string _Version_TORLAVO_date;

        public string Version_TORLAVO
        {
            get
            {
                return this._Version_TORLAVO;
            }
            set
            {
                this._Version_TORLAVO = value;
            }
        }
        public string Version_TORLAVO_num
        {
            get
            {
                return this._Version_TORLAVO_num;
            }
            set
            {
                this._Version_TORLAVO_num = value;
            }
        }
        public string Version_TORLAVO_date
        {
            get
            {
                return this._Version_TORLAVO_date;
            }
            set
            {
                this._Version_TORLAVO_date = value;
            }
        }
    }
}
