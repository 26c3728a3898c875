/*
 * Holds one mutable name string; the parameterless constructor leaves it null until the Nom setter
 * or the one-argument constructor assigns it.
 */
using Torlavo.Virtualisation;

namespace Torlavo.Virtualisation
{
    public class C_General_Type_ventilation
    {
        public C_General_Type_ventilation()
        {
        }

        private string _Nom;


        public C_General_Type_ventilation(string __Nom)
        {
            _Nom = __Nom;
        }

        public string Nom
        {
            get
            {
                return _Nom;
            }

            set
            {
                _Nom = value;
            }
        }

    }
}
