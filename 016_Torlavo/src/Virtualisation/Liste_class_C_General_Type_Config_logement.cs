/*
 * Defines a two-string record (refPieces, Nom) and a process-wide static list of them. The
 * General_Type_Config_logement getter calls Crrer_Liste_General_Type_Config_logement while the
 * field is still null, then returns the field as it stands. The _SansCreation property shares the
 * field but never loads.
 */
using System;
using System.Collections.Generic;

namespace Torlavo.Virtualisation
{
    // LISTE DES CLASSES POUR Table_General_Type_Config_logement.cs .
    //========================================================
    public class C_General_Type_Config_logement
    {
        public C_General_Type_Config_logement() { }
        public C_General_Type_Config_logement(string __refPieces, string __Nom)
        {
            // Both values go through the property setters, as they would with the empty
            // constructor followed by an object initializer.
            refPieces = __refPieces; Nom = __Nom;
        }
        private string _refPieces;
        public string refPieces
        {
            get { return _refPieces; }
            set { _refPieces = value; }
            
        }
        private string _Nom;
        public string Nom
        {
            get { return _Nom; }
            set { _Nom = value; }
            
        }
    }


    // LISTE DES CLASS POUR Table_General_Type_Config_logement.cs .
    //============================================================
    public partial class Liste_General_Type_Config_logement
    {
        
		// ATTRIBUT 
		private static List<C_General_Type_Config_logement> _General_Type_Config_logement;

        // PROPRITS DE LA CLASSE 
		public static List<C_General_Type_Config_logement> General_Type_Config_logement
        {
			// If the load leaves the field null, this getter returns null and tries the load again
			// on the next read.
			get { if (_General_Type_Config_logement == null) {   Liste_General_Type_Config_logement.Crrer_Liste_General_Type_Config_logement();	}
			      return _General_Type_Config_logement;
			    }
			set {_General_Type_Config_logement = value;}
        }
		
		// PROPRITS DE LA CLASSE 
		public static List<C_General_Type_Config_logement> General_Type_Config_logement_SansCreation
        {
			// Assigning here replaces the shared list for every reader, including the lazily
			// loading property.
			get { return _General_Type_Config_logement; }
			set {_General_Type_Config_logement = value;}
		}
        
		 // CONSTRUCTEUR DE LA CLASSE 
        public Liste_General_Type_Config_logement() { }

        // MTHODES DE LA CLASSE 
        //============================================================
        public static void Crrer_Liste_General_Type_Config_logement()
        {
			// Failures are rethrown as ArgumentException whose message names the table and appends
			// ex.Message; the caught exception is not kept as inner exception.
			try
			{ 
			    Lib_List_General_Type_Config_logement();
			}
			catch (Exception ex) { throw new System.ArgumentException("Erreur Table_General_Type_Config_logement.mdb : Erreur lors du chargement des donnes " + ex.Message); }
		}
    }
}
