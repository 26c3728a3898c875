/*
 * Keeps one static list of C_CREP_Mesures rows, created by Creer_CREP_Mesures on its first call
 * with one seed row holding the same literal in both fields.
 */
using System.Collections.Generic;

namespace Torlavo.Virtualisation
{
#pragma warning disable CS0169, CS0414
    public class Liste_CREP_Mesures
    {
        static List<C_CREP_Mesures> _CREP_Mesures;

        public Liste_CREP_Mesures()
        {            
        }
        public static void Creer_CREP_Mesures()
        {
            if(CREP_Mesures == null)
            {
                CREP_Mesures_SansCreation = new List<C_CREP_Mesures>(30);
                
                CREP_Mesures = CREP_Mesures_SansCreation;
	    
		        CREP_Mesures.Add( new C_CREP_Mesures(
                    "RefJoueurStats"
                    ,"RefJoueurStats"
	            ));
            }
        }
	    /// <summary>
	    /// CREP_Mesures and CREP_Mesures_SansCreation share one field, so setting either to null
	    /// lets the next Creer_CREP_Mesures call rebuild a fresh seeded list.
	    /// </summary>
	    public static List<C_CREP_Mesures> CREP_Mesures
	    {
		    get{ return _CREP_Mesures; }
		    set { _CREP_Mesures = value; }
	    }
        public static List<C_CREP_Mesures> CREP_Mesures_SansCreation
        {
            get { return _CREP_Mesures; }
            set { _CREP_Mesures = value; }
        }
    }
#pragma warning restore CS0169, CS0414
}
