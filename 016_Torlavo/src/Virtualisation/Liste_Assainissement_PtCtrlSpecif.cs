/*
 * Keeps one static list of C_Assainissement_PtCtrlSpecif rows.
 * Creer_Liste_Assainissement_PtCtrlSpecif creates it on its first call with room for 30 entries
 * and a single seed row.
 */
using System.Collections.Generic;

namespace Torlavo.Virtualisation
{
#pragma warning disable CS0169, CS0414
    public class Liste_Assainissement_PtCtrlSpecif
    {
        static List<C_Assainissement_PtCtrlSpecif> _Assainissement_PtCtrlSpecif;

        public Liste_Assainissement_PtCtrlSpecif()
        {            
        }
        public static void Creer_Liste_Assainissement_PtCtrlSpecif()
        {
            // Runs only while the shared list is null; after that, further calls do nothing.
            if(Assainissement_PtCtrlSpecif == null)
            {
                Assainissement_PtCtrlSpecif_SansCreation = new List<C_Assainissement_PtCtrlSpecif>(30);
                
                Assainissement_PtCtrlSpecif = Assainissement_PtCtrlSpecif_SansCreation;
	    
		        Assainissement_PtCtrlSpecif.Add( new C_Assainissement_PtCtrlSpecif(
                    "RefJoueurStats"
	            ));
            }
        }
	    /// <summary>
	    /// This property and Assainissement_PtCtrlSpecif_SansCreation share one backing field, so
	    /// setting either to null lets the next Creer call rebuild a list with one seed row.
	    /// </summary>
	    public static List<C_Assainissement_PtCtrlSpecif> Assainissement_PtCtrlSpecif
	    {
		    get{ return _Assainissement_PtCtrlSpecif; }
		    set { _Assainissement_PtCtrlSpecif = value; }
	    }
        public static List<C_Assainissement_PtCtrlSpecif> Assainissement_PtCtrlSpecif_SansCreation
        {
            get { return _Assainissement_PtCtrlSpecif; }
            set { _Assainissement_PtCtrlSpecif = value; }
        }
    }
#pragma warning restore CS0169, CS0414
}
