/*
 * Keeps one static list of C_Amiante_liste_zones rows shared across the program.
 * Creer_Liste_Amiante_liste_zones creates it once with one seed pair of identical literals, and
 * two static properties expose the same backing field.
 */
using System.Collections.Generic;

namespace Torlavo.Virtualisation
{
#pragma warning disable CS0169, CS0414
    public class Liste_Amiante_liste_zones
    {
        static List<C_Amiante_liste_zones> _Amiante_Liste_Amiante_liste_zones;

        public Liste_Amiante_liste_zones()
        {            
        }
        public static void Creer_Liste_Amiante_liste_zones()
        {
            if(Amiante_liste_zones == null)
            {
                // Assigning through the _SansCreation property and then copying to
                // Amiante_liste_zones writes the same reference into one field, so after this step
                // both names refer to one list object.
                Amiante_Liste_Amiante_liste_zones_SansCreation = new List<C_Amiante_liste_zones>(30);
                
                Amiante_liste_zones = Amiante_Liste_Amiante_liste_zones_SansCreation;
	    
		        Amiante_liste_zones.Add( new C_Amiante_liste_zones(
                    "RefJoueurStats"
                    ,"RefJoueurStats"
	            ));
            }
        }
	    public static List<C_Amiante_liste_zones> Amiante_liste_zones
	    {
		    get{ return _Amiante_Liste_Amiante_liste_zones; }
		    set { _Amiante_Liste_Amiante_liste_zones = value; }
	    }
        public static List<C_Amiante_liste_zones> Amiante_Liste_Amiante_liste_zones_SansCreation
        {
            get { return _Amiante_Liste_Amiante_liste_zones; }
            set { _Amiante_Liste_Amiante_liste_zones = value; }
        }
    }
#pragma warning restore CS0169, CS0414
}
