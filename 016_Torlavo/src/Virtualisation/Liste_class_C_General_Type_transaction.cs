/*
 * Models a record of RefLieux and NomTypeHabitation and keeps a static, shared list of them. The
 * first read of General_Type_transaction while the field is null calls
 * Creer_Liste_General_Particules_nom, which runs Lib_List_General_Type_transaction.
 * General_Type_transaction_SansCreation works on the same field without that call.
 */
using System;
using System.Collections.Generic;

namespace Torlavo.Virtualisation
{
    // LISTE DES CLASSES POUR Table_General_Type_transaction.cs .
    //========================================================
    public class C_General_Type_transaction
    {
        public C_General_Type_transaction() { }
        public C_General_Type_transaction(string __RefLieux, string __NomTypeHabitation)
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


    // LISTE DES CLASS POUR Table_General_Type_transaction.cs .
    //============================================================
    public partial class Liste_General_Type_transaction
    {
        
		// ATTRIBUT 
		private static List<C_General_Type_transaction> _General_Type_transaction;

        // PROPRITS DE LA CLASSE 
		public static List<C_General_Type_transaction> General_Type_transaction
        {
			// Loading happens on null only; once the field holds a list, even an empty one, no
			// further load is attempted.
			get { if (_General_Type_transaction == null) {   Liste_General_Type_transaction.Creer_Liste_General_Particules_nom();	}
			      return _General_Type_transaction;
			    }
			set {_General_Type_transaction = value;}
        }
		
		// PROPRITS DE LA CLASSE 
		public static List<C_General_Type_transaction> General_Type_transaction_SansCreation
        {
			// Null here means no load or assignment has happened yet, or null was assigned.
			get { return _General_Type_transaction; }
			set {_General_Type_transaction = value;}
		}
        
		 // CONSTRUCTEUR DE LA CLASSE 
        public Liste_General_Type_transaction() { }

        // MTHODES DE LA CLASSE 
        //============================================================
        public static void Creer_Liste_General_Particules_nom()
        {
			// The ArgumentException thrown here holds the table name and the original message
			// text, not the original exception.
			try
			{ 
			    Lib_List_General_Type_transaction();
			}
			catch (Exception ex) { throw new System.ArgumentException("Erreur Table_General_Type_transaction.mdb : Erreur lors du chargement des donnes " + ex.Message); }
		}
    }
}
