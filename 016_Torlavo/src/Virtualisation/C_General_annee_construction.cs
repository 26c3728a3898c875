/*
 * Holds a construction-period code in RefLieux and its label in NomTypeHabitation, as filled by
 * Liste_General_annee_construction.
 */
namespace Torlavo.Virtualisation
{
    public class C_General_annee_construction
    {
        string _RefLieux;
        string _NomTypeHabitation;

        public string RefLieux { get => _RefLieux; set => _RefLieux = value; }
        public string NomTypeHabitation { get => _NomTypeHabitation; set => _NomTypeHabitation = value; }

        public C_General_annee_construction()
        {

        }

        /// <summary>
        /// Keeps the code as text, so a code such as "01" keeps its leading zero.
        /// </summary>
        public C_General_annee_construction(string __RefLieux, string __NomTypeHabitation)
        {
            RefLieux = __RefLieux;
            NomTypeHabitation = __NomTypeHabitation;

        }


    }
}
