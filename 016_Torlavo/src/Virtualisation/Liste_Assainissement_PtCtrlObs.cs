/*
 * Keeps one static list of C_Assainissement_PtCtrlObs rows. Creer_Liste_Assainissement_PtCtrlObs
 * creates it on first use with a capacity of 30 and one seed row, and two properties give access
 * to the same field.
 */
using System.Collections.Generic;

namespace Torlavo.Virtualisation
{
#pragma warning disable CS0169, CS0414
    public class Liste_Assainissement_PtCtrlObs
    {
        static List<C_Assainissement_PtCtrlObs> _Assainissement_PtCtrlObs;

        public Liste_Assainissement_PtCtrlObs()
        {            
        }
        public static void Creer_Liste_Assainissement_PtCtrlObs()
        {
            // The null check makes creation a one-time step, and later calls keep whatever the
            // list holds by then.
            if(Assainissement_PtCtrlObs == null)
            {
                Assainissement_PtCtrlObs_SansCreation = new List<C_Assainissement_PtCtrlObs>(30);
                
                Assainissement_PtCtrlObs = Assainissement_PtCtrlObs_SansCreation;
	    
		        Assainissement_PtCtrlObs.Add( new C_Assainissement_PtCtrlObs(
                    "RefJoueurStats"
	            ));
            }
        }
	    /// <summary>
	    /// The getter never creates the list, so callers must run the Creer method first or handle
	    /// null.
	    /// </summary>
	    public static List<C_Assainissement_PtCtrlObs> Assainissement_PtCtrlObs
	    {
		    get{ return _Assainissement_PtCtrlObs; }
		    set { _Assainissement_PtCtrlObs = value; }
	    }
        public static List<C_Assainissement_PtCtrlObs> Assainissement_PtCtrlObs_SansCreation
        {
            get { return _Assainissement_PtCtrlObs; }
            set { _Assainissement_PtCtrlObs = value; }
        }
    }
#pragma warning restore CS0169, CS0414
}
