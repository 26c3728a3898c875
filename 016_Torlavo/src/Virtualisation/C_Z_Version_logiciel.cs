/*
 * Holds version information as three independent strings: a label, a number and a date. Each
 * public property reads and writes its private backing field directly, with no validation, parsing
 * or formatting, so callers must supply the values in whatever form they later expect.
 */
using System.IO;
using VDOC_API;
using Newtonsoft.Json.Linq;
using System.Management;
using System.Data.SQLite;
using System.Net.Http.Headers;
using System.Net.Http;
using System.Windows.Forms;
using XML_Ralbenex;
using Path = System.IO.Path;
using Torlavo.ESPACE_DPE;
using WindowsApp2;
using Torlavo.WS_ADEME;
using Newtonsoft.Json;

namespace Torlavo.Virtualisation
{
    public class C_Z_Version_logiciel
    {
        /// <summary>
        /// Null until a caller sets it.
        /// </summary>
        private string _Version_TORLAVO;
        public string Version_TORLAVO
        {
            get
            {
                return _Version_TORLAVO;
            }
            set
            {
                _Version_TORLAVO = value;
            }
        }

        private string _Version_TORLAVO_num;
        public string Version_TORLAVO_num
        {
            get
            {
                return _Version_TORLAVO_num;
            }
            set
            {
                _Version_TORLAVO_num = value;
            }
        }

        /// <summary>
        /// The date is kept as text and never parsed, so any string is accepted, including null or
        /// an empty string.
        /// </summary>
        private string _Version_TORLAVO_date;
        public string Version_TORLAVO_date
        {
            get
            {
                return _Version_TORLAVO_date;
            }
            set
            {
                _Version_TORLAVO_date = value;
            }
        }
    }
}
