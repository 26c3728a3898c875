/*
 * Describes a record of three strings and keeps one static list of such records for the whole
 * process. Reading General_Texte_Croquis loads the list on first use through
 * Creer_Liste_General_Texte_Croquis. General_Texte_Croquis_SansCreation reads or replaces the same
 * field without loading.
 */
using System;
using System.Collections.Generic;

namespace Torlavo.Virtualisation
{
    // LISTE DES CLASSES POUR Table_General_Texte_Croquis.cs .
    //========================================================
    public class C_General_Texte_Croquis
    {
        public C_General_Texte_Croquis() { }
        /// <summary>
        /// Sets values through the properties, so this gives the same result as the empty
        /// constructor followed by three assignments.
        /// </summary>
        public C_General_Texte_Croquis(string __ref_parties, string __NomParties, string __Nom)
        {
            ref_parties = __ref_parties; NomParties = __NomParties; Nom = __Nom;
        }
        private string _ref_parties;
        public string ref_parties
        {
            get { return _ref_parties; }
            set { _ref_parties = value; }
            
        }
        private string _NomParties;
        public string NomParties
        {
            get { return _NomParties; }
            set { _NomParties = value; }
            
        }
        private string _Nom;
        public string Nom
        {
            get { return _Nom; }
            set { _Nom = value; }
            
        }
    }


    // LISTE DES CLASS POUR Table_General_Texte_Croquis.cs .
    //============================================================
    public partial class Liste_General_Texte_Croquis
    {
        
		// ATTRIBUT 
		private static List<C_General_Texte_Croquis> _General_Texte_Croquis;

        // PROPRITS DE LA CLASSE 
		public static List<C_General_Texte_Croquis> General_Texte_Croquis
        {
			// The load runs only while the field is null, so later reads reuse the same list;
			// assigning null through either setter makes the next read load again.
			get { if (_General_Texte_Croquis == null) {   Liste_General_Texte_Croquis.Creer_Liste_General_Texte_Croquis();	}
			      return _General_Texte_Croquis;
			    }
			set {_General_Texte_Croquis = value;}
        }
		
		// PROPRITS DE LA CLASSE 
		public static List<C_General_Texte_Croquis> General_Texte_Croquis_SansCreation
        {
			// Yields null before any load, so callers can check the state without starting one.
			get { return _General_Texte_Croquis; }
			set {_General_Texte_Croquis = value;}
		}
        
		 // CONSTRUCTEUR DE LA CLASSE 
        public Liste_General_Texte_Croquis() { }

        // MTHODES DE LA CLASSE 
        //============================================================
        public static void Creer_Liste_General_Texte_Croquis()
        {
			// Any exception from Lib_List_General_Texte_Croquis reaches the caller as an
			// ArgumentException carrying the table prefix plus the original message only.
			try
			{ 
			    Lib_List_General_Texte_Croquis();
			}
			catch (Exception ex) { throw new System.ArgumentException("Erreur Table_General_Texte_Croquis.mdb : Erreur lors du chargement des donnes " + ex.Message); }
		}
    }
}
