/*
 * Holds RefLieux and NomTypeHabitation records in a static list that the General_type_bien getter
 * fills on demand by calling Creer_Liste_General_type_biens when the field is null. The setter can
 * replace or clear the list; clearing it makes the next read load again.
 */
using System;
using System.Collections.Generic;

namespace Torlavo.Virtualisation
{
    // LISTE DES CLASSES POUR Table_General_type_bien.cs .
    //========================================================
    public class C_General_type_bien
    {
        public C_General_type_bien() { }
        public C_General_type_bien(string __RefLieux, string __NomTypeHabitation)
        {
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


    // LISTE DES CLASS POUR Table_General_type_bien.cs .
    //============================================================
    public partial class Liste_General_type_bien
    {
        
		// ATTRIBUT 
		private static List<C_General_type_bien> _General_type_bien;

        // PROPRITS DE LA CLASSE 
		public static List<C_General_type_bien> General_type_bien
        {
			// After a load the getter returns the field directly, so a load that leaves it null
			// gives null to the caller and is retried on the next read.
			get { if (_General_type_bien == null) {   Liste_General_type_bien.Creer_Liste_General_type_biens();	}
			      return _General_type_bien;
			    }
			set {_General_type_bien = value;}
        }
		
		 // CONSTRUCTEUR DE LA CLASSE 
        public Liste_General_type_bien() { }

        // MTHODES DE LA CLASSE 
        //============================================================
        public static void Creer_Liste_General_type_biens()
        {
			// Load errors are reported as ArgumentException carrying the table name and the
			// original message.
			try
			{ 
			    Lib_List_General_type_bien();
			}
			catch (Exception ex) { throw new System.ArgumentException("Erreur Table_General_type_bien.mdb : Erreur lors du chargement des donnes " + ex.Message); }
		}
    }
}
