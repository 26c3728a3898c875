/*
 * Holds five text values for one entry, each a plain get/set over its own private field with no
 * parsing or validation, so the date and concentration values stay strings exactly as assigned and
 * every property reads back as null until it is set.
 */
namespace Torlavo.Virtualisation
{
    public class C_Z_CREP_Etalonnage
    {
        public string Num_mesure
        {
            set
            {
                _Num_mesure = value;
            }
            get
            {
                return _Num_mesure;
            }
        }
        private string _Num_mesure;
        public string Date_BugVB
        {
            set
            {
                _Date_BugVB = value;
            }
            get
            {
                return _Date_BugVB;
            }
        }
        private string _Date_BugVB;

        public string Concentration
        {
            set
            {
                _Concentration = value;
            }
            get
            {
                return _Concentration;
            }
        }
        private string _Concentration;

        public string Partie_mesuree
        {
            set
            {
                _Partie_mesuree = value;
            }
            get
            {
                return _Partie_mesuree;
            }
        }
        private string _Partie_mesuree;

        public string ClefComposant
        {
            set
            {
                _ClefComposant = value;
            }
            get
            {
                return _ClefComposant;
            }
        }
        private string _ClefComposant;
        /// <summary>
        /// Assigns nothing, so a new instance starts with all five fields null; callers fill it
        /// through the property setters, in any order, and each setter only replaces its own field.
        /// </summary>
        public C_Z_CREP_Etalonnage()
        {
        }
        public C_Z_CREP_Etalonnage(C_Z_CREP_Etalonnage _C_Z_CREP_Etalonnage)
        {

        }
    }
}
