/*
 * Holds one row of five text values, Appelation, Designation, Unite, Densite and DensiteVolume.
 * All are kept as strings, with no parsing or unit handling.
 */
using System;

namespace Torlavo.Virtualisation
{
#pragma warning disable CS0169, CS0414
    public class C_Amiante_liste_densite
    {
        string _Appelation;
        string _Designation;
        string _Unite;
        string _Densite;
        string _DensiteVolume;
        /// <summary>
        /// The parameterless constructor leaves every field null, and the getters report each of
        /// them as an empty string.
        /// </summary>
        public C_Amiante_liste_densite() { }
        /// <summary>
        /// Copies the five arguments through the properties in order. A density that looks numeric
        /// stays a string here, so any arithmetic needs the caller to parse it first.
        /// </summary>
        public C_Amiante_liste_densite(string __Appelation, string __Designation, string __Unite, string __Densite, string __DensiteVolume)
        {
            Appelation      = __Appelation;
            Designation     = __Designation;
            Unite           = __Unite;
            Densite         = __Densite;
            DensiteVolume   = __DensiteVolume;
        }
        public string Appelation
        {
            get => _Appelation ?? String.Empty;
            set => _Appelation = value;
        }
        public string Designation
        {
            get => _Designation ?? String.Empty;
            set => _Designation = value;
        }
        public string Unite
        {
            get => _Unite ?? String.Empty;
            set => _Unite = value;
        }
        public string Densite
        {
            get => _Densite ?? String.Empty;
            set => _Densite = value;
        }
        public string DensiteVolume
        {
            get => _DensiteVolume ?? String.Empty;
            set => _DensiteVolume = value;
        }
    }
#pragma warning restore CS0169, CS0414
}
