/*
 * Holds the TORLAVO software version as three strings: name, number and date.
 */
namespace Torlavo.Virtualisation
{
    class C_Z_Version_logiciel
    {
        public string Version_TORLAVO { get; set; }
        public string Version_TORLAVO_num { get; set; }
        public string Version_TORLAVO_date { get; set; }
    }
}
