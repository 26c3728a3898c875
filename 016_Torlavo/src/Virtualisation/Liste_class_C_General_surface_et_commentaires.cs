/*
 * Declares a record with RefLieux and NomTypeHabitation strings and a process-wide list of such
 * records. General_surface_et_commentaires loads the list through this class's
 * Creer_Liste_General_Particules_nom the first time it is read while null.
 * General_surface_et_commentaires_SansCreation gives the same field with no loading.
 */
using System;
using System.Collections.Generic;

namespace Torlavo.Virtualisation
{
    // LISTE DES CLASSES POUR Table_General_surface_et_commentaires.cs .
    //========================================================
    public class C_General_surface_et_commentaires
    {
        public C_General_surface_et_commentaires() { }
        public C_General_surface_et_commentaires(string __RefLieux, string __NomTypeHabitation)
        {
            // Both strings are stored as passed, null included.
            RefLieux = __RefLieux; NomTypeHabitation = __NomTypeHabitation;
        }
        private string _RefLieux;
        public string RefLieux
        {
            get { return _RefLieux; }
            set { _RefLieux = value; }
            
        }
        private string _NomTypeHabitation;
        public string NomTypeHabitation
        {
            get { return _NomTypeHabitation; }
            set { _NomTypeHabitation = value; }
            
        }
    }


    // LISTE DES CLASS POUR Table_General_surface_et_commentaires.cs .
    //============================================================
    public partial class Liste_General_surface_et_commentaires
    {
        
		// ATTRIBUT 
		private static List<C_General_surface_et_commentaires> _General_surface_et_commentaires;

        // PROPRITS DE LA CLASSE 
		public static List<C_General_surface_et_commentaires> General_surface_et_commentaires
        {
			// An empty list counts as loaded; only a null field makes the getter call the load,
			// and null assigned through a setter restarts it on the next read.
			get { if (_General_surface_et_commentaires == null) {   Liste_General_surface_et_commentaires.Creer_Liste_General_Particules_nom();	}
			      return _General_surface_et_commentaires;
			    }
			set {_General_surface_et_commentaires = value;}
        }
		
		// PROPRITS DE LA CLASSE 
		public static List<C_General_surface_et_commentaires> General_surface_et_commentaires_SansCreation
        {
			// Returns the field as it is, null before any load or assignment.
			get { return _General_surface_et_commentaires; }
			set {_General_surface_et_commentaires = value;}
		}
        
		 // CONSTRUCTEUR DE LA CLASSE 
        public Liste_General_surface_et_commentaires() { }

        // MTHODES DE LA CLASSE 
        //============================================================
        public static void Creer_Liste_General_Particules_nom()
        {
			try
			{ 
			    // Whatever Lib_List_General_surface_et_commentaires throws is turned into an
			    // ArgumentException whose message starts with the table name.
			    Lib_List_General_surface_et_commentaires();
			}
			catch (Exception ex) { throw new System.ArgumentException("Erreur Table_General_surface_et_commentaires.mdb : Erreur lors du chargement des donnes " + ex.Message); }
		}
    }
}
