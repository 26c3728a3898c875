/*
 * Defines a record pairing ref_parties and NomParties with two string arrays, keeps a static list
 * of them loaded on first read, and looks records up from a coded string.
 * Rechercher_composant_a_partir_du_nom reads General_Type_Elements_liste, so a lookup can start
 * the load through Creer_Liste_General_Type_Elements_liste.
 * Extraire_element_C_General_Type_Elements_liste runs the same lookup with its flag left false.
 */
using System;
using System.Collections.Generic;
using System.Linq;

namespace Torlavo.Virtualisation
{
    // LISTE DES CLASSES POUR Table_General_Type_Elements_liste.cs .
    //========================================================
    public class C_General_Type_Elements_liste
    {
        public C_General_Type_Elements_liste() { }
        public C_General_Type_Elements_liste(string __ref_parties, string __NomParties, string[] __Liste_nom_substrats, string[] __Liste_nom_revetements)
        {
            // The arrays are stored by reference, not copied, so later changes to the caller's
            // arrays show through this record.
            ref_parties = __ref_parties; NomParties = __NomParties; Liste_nom_substrats = __Liste_nom_substrats; Liste_nom_revetements = __Liste_nom_revetements;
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
        private string[] _Liste_nom_substrats;
        public string[] Liste_nom_substrats
        {
            get { return _Liste_nom_substrats; }
            set { _Liste_nom_substrats = value; }
            
        }
        private string[] _Liste_nom_revetements;
        public string[] Liste_nom_revetements
        {
            get { return _Liste_nom_revetements; }
            set { _Liste_nom_revetements = value; }
            
        }
    }


    // LISTE DES CLASS POUR Table_General_Type_Elements_liste.cs .
    //============================================================
    public partial class Liste_General_Type_Elements_liste
    {
        
		// ATTRIBUT 
		private static List<C_General_Type_Elements_liste> _General_Type_Elements_liste;

        // PROPRITS DE LA CLASSE 
		public static List<C_General_Type_Elements_liste> General_Type_Elements_liste
        {
			// Loads only while the field is null; afterwards every read returns the same list.
			get { if (_General_Type_Elements_liste == null) {   Liste_General_Type_Elements_liste.Creer_Liste_General_Type_Elements_liste();	}
			      return _General_Type_Elements_liste;
			    }
			set {_General_Type_Elements_liste = value;}
        }
		
		// PROPRITS DE LA CLASSE 
		public static List<C_General_Type_Elements_liste> General_Type_Elements_liste_SansCreation
        {
			// Gives access to the field without loading, so it is null until a load or an
			// assignment has happened.
			get { return _General_Type_Elements_liste; }
			set {_General_Type_Elements_liste = value;}
		}
        
		// MTHODES DE LA CLASSE 
        //============================================================
        public static C_General_Type_Elements_liste Rechercher_composant_a_partir_du_nom(string _composant, Boolean Nothin_si_non_trouve = false)
        {
            // Codes with no component (null, empty, "-1" or "0") are answered at once without
            // touching the list: null when the flag is set, otherwise a new record whose fields
            // are all null.
            if (_composant == null || _composant == "-1" || _composant == "0" || _composant == "") {
                if (Nothin_si_non_trouve)
                    return null;
                else
                    return new C_General_Type_Elements_liste();
            }
            // "REMP" gets the same not-found answer.
            if (_composant == "REMP") {
                if (Nothin_si_non_trouve)
                    return null;
                else
                    return new C_General_Type_Elements_liste();
            }
            // Only codes starting with "1" are searched. The key is the code with its first two
            // characters and its last one removed: "1:AB;" has length 5, Substring(2, 2) gives
            // "AB", and that is matched against ref_parties. Such a code needs at least three
            // characters, since a shorter one makes Substring throw ArgumentOutOfRangeException.
            if (_composant.Substring(0, 1) == "1") { // De type Liste
                var collection_ = from element in Liste_General_Type_Elements_liste.General_Type_Elements_liste where (element.ref_parties == _composant.Substring(2, _composant.Length - 3)) select element;
                // The first match in list order is returned; later records with the same
                // ref_parties are never reached.
                foreach (C_General_Type_Elements_liste element_ in collection_) 
                    return element_;
                if (Nothin_si_non_trouve)
                    return null;
                else
                    return new C_General_Type_Elements_liste();
            }
            else { // De type Objet
                // Any other leading character gives the not-found answer.
                if (Nothin_si_non_trouve)
                    return null;
                else
                    return new C_General_Type_Elements_liste();
            }
		}
        
		public static C_General_Type_Elements_liste Extraire_element_C_General_Type_Elements_liste(string _composant_codee)
        {
            // The flag stays false, so a code that is not found yields an empty record instead of
            // null.
            return Rechercher_composant_a_partir_du_nom(_composant_codee);
		}
     
        // CONSTRUCTEUR DE LA CLASSE 
        public Liste_General_Type_Elements_liste() { }

        public static void Creer_Liste_General_Type_Elements_liste()
        {
			try
			{ 
			    // Errors during the load come back as ArgumentException with the table name
			    // prefixed to the original message.
			    Lib_List_General_Type_Elements_liste();
			}
			catch (Exception ex) { throw new System.ArgumentException("Erreur Table_General_Type_Elements_liste.mdb : Erreur lors du chargement des donnes " + ex.Message); }
		}
    }
}
