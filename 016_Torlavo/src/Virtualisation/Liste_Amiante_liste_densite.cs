/*
 * Keeps one static list of C_Amiante_liste_densite rows, filled on demand by
 * Creer_Liste_Amiante_liste_densite with a single seed row. Instances of the class carry no state
 * of their own.
 */
using System.Collections.Generic;

namespace Torlavo.Virtualisation
{
#pragma warning disable CS0169, CS0414
    public class Liste_Amiante_liste_densite
    {
        static List<C_Amiante_liste_densite> _Amiante_Liste_Amiante_liste_densite;

        public Liste_Amiante_liste_densite()
        {            
        }
        /// <summary>
        /// Checks for null, allocates a list with room for 30 rows, and stores it through both
        /// property names before adding the seed row. A second call finds the list non-null and
        /// adds nothing.
        /// </summary>
        public static void Creer_Liste_Amiante_liste_densite()
        {
            if(Amiante_liste_densite == null)
            {
                Amiante_Liste_Amiante_liste_densite_SansCreation = new List<C_Amiante_liste_densite>(30);
                
                Amiante_liste_densite = Amiante_Liste_Amiante_liste_densite_SansCreation;
	    
		        Amiante_liste_densite.Add( new C_Amiante_liste_densite(
                    "RefJoueurStats"
                    ,"RefJoueurStats"
                    ,"RefJoueurStats"
                    ,"RefJoueurStats"
                    ,"RefJoueurStats"
	            ));
            }
        }
	    public static List<C_Amiante_liste_densite> Amiante_liste_densite
	    {
		    get{ return _Amiante_Liste_Amiante_liste_densite; }
		    set { _Amiante_Liste_Amiante_liste_densite = value; }
	    }
        public static List<C_Amiante_liste_densite> Amiante_Liste_Amiante_liste_densite_SansCreation
        {
            get { return _Amiante_Liste_Amiante_liste_densite; }
            set { _Amiante_Liste_Amiante_liste_densite = value; }
        }
    }
#pragma warning restore CS0169, CS0414
}
