/*
 * Pairs a building value with a building component key as two settable strings, both null until
 * set.
 */
using Torlavo.CommonTorlavo;

namespace Torlavo.Virtualisation
{
    public class C_Z_Climatisation_Batiment
    {
        string _Batiment, _ClefComposantBatiment;

        public C_Z_Climatisation_Batiment() { }


        public string Batiment { get => _Batiment; set => _Batiment = value; }
        public string ClefComposantBatiment { get => _ClefComposantBatiment; set => _ClefComposantBatiment = value; }
    }
}
