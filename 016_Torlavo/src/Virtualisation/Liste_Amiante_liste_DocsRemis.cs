/*
 * Keeps one static list of C_Amiante_liste_DocsRemis rows, built on demand by
 * Creer_Liste_Amiante_liste_DocsRemis with a single seed row whose three fields hold the same
 * literal. Amiante_liste_DocsRemis and Amiante_Liste_Amiante_liste_DocsRemis_SansCreation read and
 * write the same backing field, so assigning either one replaces the list seen through both.
 */
using System.Collections.Generic;

namespace Torlavo.Virtualisation
{
#pragma warning disable CS0169, CS0414
    public class Liste_Amiante_liste_DocsRemis
    {
        static List<C_Amiante_liste_DocsRemis> _Amiante_Liste_Amiante_liste_DocsRemis;

        public Liste_Amiante_liste_DocsRemis()
        {            
        }
        public static void Creer_Liste_Amiante_liste_DocsRemis()
        {
            // The list is built only when the shared list is null, so repeated calls leave an
            // existing list, and any rows added to it, untouched.
            if(Amiante_liste_DocsRemis == null)
            {
                Amiante_Liste_Amiante_liste_DocsRemis_SansCreation = new List<C_Amiante_liste_DocsRemis>(30);
                
                Amiante_liste_DocsRemis = Amiante_Liste_Amiante_liste_DocsRemis_SansCreation;
	    
		        Amiante_liste_DocsRemis.Add( new C_Amiante_liste_DocsRemis(
                    "RefJoueurStats"
                    ,"RefJoueurStats"
                    ,"RefJoueurStats"
	            ));
            }
        }
	    public static List<C_Amiante_liste_DocsRemis> Amiante_liste_DocsRemis
	    {
		    get{ return _Amiante_Liste_Amiante_liste_DocsRemis; }
		    set { _Amiante_Liste_Amiante_liste_DocsRemis = value; }
	    }
        public static List<C_Amiante_liste_DocsRemis> Amiante_Liste_Amiante_liste_DocsRemis_SansCreation
        {
            get { return _Amiante_Liste_Amiante_liste_DocsRemis; }
            set { _Amiante_Liste_Amiante_liste_DocsRemis = value; }
        }
    }
#pragma warning restore CS0169, CS0414
}
