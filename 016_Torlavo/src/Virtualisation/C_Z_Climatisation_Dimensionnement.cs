/*
 * Holds nineteen text values for one record. Each value sits in a private field that starts as an
 * empty string, behind a property that reads and writes the field directly. No member computes,
 * parses or validates anything, so entries such as the RatioClim charges and power figures are
 * carried exactly as the caller set them. The properties do not depend on each other, so they can
 * be assigned in any order.
 */
using System.Data.OleDb;

namespace Torlavo.Virtualisation
{
    public class C_Z_Climatisation_Dimensionnement
    {
        /// <summary>
        /// Every backing field starts as an empty string, so a new instance returns "" rather than
        /// null from each getter until a caller assigns something else. Assigning null is not
        /// blocked, and null is then returned as is.
        /// </summary>
        private string _ClefComposantBatiment = "";
        private string _NoteCalcul_Presence = "";
        private string _NoteCalcul_ChargeThermiqueIndiquee = "";
        private string _NoteCalcul_SystemeCorrespondant = "";
        private string _NoteCalcul_Commentaires = "";
        /// <summary>
        /// The RatioClim fields, from here to the end of the list, are independent strings. The
        /// class does not derive ChargeTotale, PuissanceInstallee or Dimensionnement from the
        /// others, so changing one leaves the rest untouched.
        /// </summary>
        private string _RatioClim_Zone = "";
        private string _RatioClim_TypeStructure = "";
        private string _RatioClim_TypeVitrage = "";
        private string _RatioClim_NbFacades = "";
        private string _RatioClim_OrientationFacades = "";
        private string _RatioClim_TypeVitre = "";
        private string _RatioClim_Stores = "";
        private string _RatioClim_PartSurfaceVitrage = "";
        private string _RatioClim_ChargeInterne = "";
        private string _RatioClim_ChargeThermiqueCalculee = "";
        private string _RatioClim_SurfaceClimatisee = "";
        private string _RatioClim_ChargeTotale = "";
        private string _RatioClim_PuissanceInstallee = "";
        private string _RatioClim_Dimensionnement = "";

        /// <summary>
        /// Each property below passes straight through to its field, with no trimming, conversion
        /// or change notification. Reading a property right after setting it yields the same
        /// reference.
        /// </summary>
        public string ClefComposantBatiment { get => _ClefComposantBatiment; set => _ClefComposantBatiment = value; }
        public string NoteCalcul_Presence { get => _NoteCalcul_Presence; set => _NoteCalcul_Presence = value; }
        public string NoteCalcul_ChargeThermiqueIndiquee { get => _NoteCalcul_ChargeThermiqueIndiquee; set => _NoteCalcul_ChargeThermiqueIndiquee = value; }
        public string NoteCalcul_SystemeCorrespondant { get => _NoteCalcul_SystemeCorrespondant; set => _NoteCalcul_SystemeCorrespondant = value; }
        public string NoteCalcul_Commentaires { get => _NoteCalcul_Commentaires; set => _NoteCalcul_Commentaires = value; }
        public string RatioClim_Zone { get => _RatioClim_Zone; set => _RatioClim_Zone = value; }
        public string RatioClim_TypeStructure { get => _RatioClim_TypeStructure; set => _RatioClim_TypeStructure = value; }
        public string RatioClim_TypeVitrage { get => _RatioClim_TypeVitrage; set => _RatioClim_TypeVitrage = value; }
        public string RatioClim_NbFacades { get => _RatioClim_NbFacades; set => _RatioClim_NbFacades = value; }
        public string RatioClim_OrientationFacades { get => _RatioClim_OrientationFacades; set => _RatioClim_OrientationFacades = value; }
        public string RatioClim_TypeVitre { get => _RatioClim_TypeVitre; set => _RatioClim_TypeVitre = value; }
        public string RatioClim_Stores { get => _RatioClim_Stores; set => _RatioClim_Stores = value; }
        public string RatioClim_PartSurfaceVitrage { get => _RatioClim_PartSurfaceVitrage; set => _RatioClim_PartSurfaceVitrage = value; }
        public string RatioClim_ChargeInterne { get => _RatioClim_ChargeInterne; set => _RatioClim_ChargeInterne = value; }
        public string RatioClim_ChargeThermiqueCalculee { get => _RatioClim_ChargeThermiqueCalculee; set => _RatioClim_ChargeThermiqueCalculee = value; }
        public string RatioClim_SurfaceClimatisee { get => _RatioClim_SurfaceClimatisee; set => _RatioClim_SurfaceClimatisee = value; }
        public string RatioClim_ChargeTotale { get => _RatioClim_ChargeTotale; set => _RatioClim_ChargeTotale = value; }
        public string RatioClim_PuissanceInstallee { get => _RatioClim_PuissanceInstallee; set => _RatioClim_PuissanceInstallee = value; }
        public string RatioClim_Dimensionnement { get => _RatioClim_Dimensionnement; set => _RatioClim_Dimensionnement = value; }
    }
}
