/*
 * Keeps one static list of C_Amiante_liste_Ecart rows shared by the whole program. The first
 * Creer_Liste_Amiante_liste_Ecart call creates it with a capacity of 30 and one seed row whose
 * five fields are the same literal.
 */
using System.Collections.Generic;

namespace Torlavo.Virtualisation
{
#pragma warning disable CS0169, CS0414
    public class Liste_Amiante_liste_Ecart
    {
        static List<C_Amiante_liste_Ecart> _Amiante_Liste_Amiante_liste_Ecart;

        public Liste_Amiante_liste_Ecart()
        {            
        }
        public static void Creer_Liste_Amiante_liste_Ecart()
        {
            if(Amiante_liste_Ecart == null)
            {
                Amiante_Liste_Amiante_liste_Ecart_SansCreation = new List<C_Amiante_liste_Ecart>(30);
                
                Amiante_liste_Ecart = Amiante_Liste_Amiante_liste_Ecart_SansCreation;
	    
		        Amiante_liste_Ecart.Add( new C_Amiante_liste_Ecart(
                    "RefJoueurStats"
                    ,"RefJoueurStats"
                    ,"RefJoueurStats"
                    ,"RefJoueurStats"
                    ,"RefJoueurStats"
	            ));
            }
        }
	    /// <summary>
	    /// This property and Amiante_Liste_Amiante_liste_Ecart_SansCreation read and write the same
	    /// field. Neither getter creates the list, so reading it before the Creer call returns
	    /// null.
	    /// </summary>
	    public static List<C_Amiante_liste_Ecart> Amiante_liste_Ecart
	    {
		    get{ return _Amiante_Liste_Amiante_liste_Ecart; }
		    set { _Amiante_Liste_Amiante_liste_Ecart = value; }
	    }
        public static List<C_Amiante_liste_Ecart> Amiante_Liste_Amiante_liste_Ecart_SansCreation
        {
            get { return _Amiante_Liste_Amiante_liste_Ecart; }
            set { _Amiante_Liste_Amiante_liste_Ecart = value; }
        }
    }
#pragma warning restore CS0169, CS0414
}
