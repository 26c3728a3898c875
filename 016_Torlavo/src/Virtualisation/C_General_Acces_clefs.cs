/*
 * Holds a key or access code in RefLieux and its label in NomParticules; Liste_General_Acces_clefs
 * creates the fixed entries.
 */
namespace Torlavo.Virtualisation
{
    public class C_General_Acces_clefs
    {
        string _RefLieux;
        string _NomParticules;

        public string RefLieux { get => _RefLieux; set => _RefLieux = value; }
        public string NomParticules { get => _NomParticules; set => _NomParticules = value; }

        /// <summary>
        /// Leaves both values null.
        /// </summary>
        public C_General_Acces_clefs()
        {

        }

        public C_General_Acces_clefs(string __RefLieux, string __NomParticules)
        {
            RefLieux = __RefLieux;
            NomParticules = __NomParticules;

        }


    }
}
