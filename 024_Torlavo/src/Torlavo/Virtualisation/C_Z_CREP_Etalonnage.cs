/*
 * Holds one calibration measurement as five string properties, each a plain get/set over its own
 * private field, with no validation, parsing or change notification.
 */
using Newtonsoft.Json;
using Microsoft.VisualBasic;
using Torlavo.Controles;

namespace Torlavo.Virtualisation
{
    class C_Z_CREP_Etalonnage
    {
        public C_Z_CREP_Etalonnage()
        {

        }
        public C_Z_CREP_Etalonnage(C_Z_CREP_Etalonnage _C_Z_CREP_Etalonnage)
        {

        }
        private string _Num_mesure;
        public string Num_mesure { get => _Num_mesure; set => _Num_mesure = value; }

        private string _Date_BugVB;
        public string Date_BugVB { get => _Date_BugVB; set => _Date_BugVB = value; }

        /// <summary>
        /// Kept as text, so any numeric use of the concentration must parse it first; an unset
        /// value reads as null.
        /// </summary>
        private string _Concentration;
        public string Concentration { get => _Concentration; set => _Concentration = value; }

        private string _Partie_mesuree;
        public string Partie_mesuree { get => _Partie_mesuree; set => _Partie_mesuree = value; }

        private string _ClefComposant;
        public string ClefComposant { get => _ClefComposant; set => _ClefComposant = value; }
    }
}
