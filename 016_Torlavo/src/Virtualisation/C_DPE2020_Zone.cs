/*
 * Describes one zone: double values for envelope parts and ventilation, identity strings, two
 * flags and a dwelling count. The flag setters convert the bool with Convert.ToInt16 and compare
 * the text with "1", so true is stored as true and false as false. TraversanteGrid, ClimGrid and
 * IdLibZone are read-only keys rebuilt on every read from IdZone and the current state, so they
 * change as soon as those fields change.
 */
using System;

namespace Torlavo.Virtualisation
{
    public class C_DPE2020_Zone
    {
        double dToiture;
        public double Toiture { get => dToiture; set => dToiture = value; }

        double dMurs;
        public double Murs { get => dMurs; set => dMurs = value; }

        double dBaieHivers;
        public double BaieHivers { get => dBaieHivers; set => dBaieHivers = value; }

        double dPlancherBas;
        public double PlancherBas { get => dPlancherBas; set => dPlancherBas = value; }

        double dPontThermique;
        public double PontThermique { get => dPontThermique; set => dPontThermique = value; }

        /// <summary>
        /// The property comes before its field dPorte, which is declared further down; C# allows
        /// this, and the field defaults to 0.
        /// </summary>
        public double Porte { get => dPorte;  set => dPorte = value; }

        double dVentilationPerm;
        public double VentilationPerm { get => dVentilationPerm; set => dVentilationPerm = value; }

        double dVentilation;
        public double Ventilation { get => dVentilation; set => dVentilation = value; }

        string _IdZone;
        public string IdZone { get => _IdZone; set => _IdZone = value; }

        string _LibelleZone;
        public string LibelleZone { get => _LibelleZone; set => _LibelleZone = value; }

        /// <summary>
        /// Stored as a string, unlike the double values above, so it is not parsed or checked here.
        /// </summary>
        string _SurfaceZone;
        public string SurfaceZone { get => _SurfaceZone; set => _SurfaceZone = value; }


        bool _IsTraversante;
        bool _IsClimatise;
        double dPorte;

        /// <summary>
        /// Convert.ToInt16(true) is 1, which gives "1" and stores true. false gives 0, then "0",
        /// and stores false.
        /// </summary>
        public bool IsTraversante { get => _IsTraversante; set => _IsTraversante = Convert.ToInt16(value).ToString() == "1"; }

        /// <summary>
        /// With IdZone "Z1" and a true flag, this returns "Z1_1_IsTraversante". A null IdZone
        /// concatenates as empty text, giving "_1_IsTraversante".
        /// </summary>
        public string TraversanteGrid
        {
            get
            {

                string sStrBool = "";
                if (_IsTraversante)
                {
                    sStrBool = "1";
                }
                else
                {
                    sStrBool = "0";
                }

                return _IdZone + "_" + sStrBool + "_IsTraversante";
            }


        }
        /// <summary>
        /// Built the same way as TraversanteGrid: IdZone "Z1" with no climatisation gives
        /// "Z1_0_IsClimatise".
        /// </summary>
        public string ClimGrid
        {
            get
            {

                string sStrBool = "";
                if (_IsClimatise)
                {
                    sStrBool = "1";
                }
                else
                {
                    sStrBool = "0";
                }

                return _IdZone + "_" + sStrBool + "_IsClimatise";
            }


        }

        /// <summary>
        /// IdZone "Z1" with LibelleZone "Salon" gives "Z1_Salon". If either is null, only the
        /// underscore and the other part remain.
        /// </summary>
        public string IdLibZone
        {
            get
            {
                return _IdZone + "_" + _LibelleZone;
            }
        }
        /// <summary>
        /// Uses the same bool-to-"1" round trip as IsTraversante, and the result feeds ClimGrid.
        /// </summary>
        public bool IsClimatise { get => _IsClimatise; set => _IsClimatise = Convert.ToInt16(value).ToString() == "1"; }

        /// <summary>
        /// Held as text, so the number of dwellings is never parsed or checked in this class.
        /// </summary>
        string _NbLogement;
        public string NbLogement { get => _NbLogement; set => _NbLogement = value; }
    }
}
