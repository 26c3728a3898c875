/*
 * Describes a criterion row with a 64-bit @ref key and six text fields, and keeps a process-wide
 * static list of these rows. Handicape_criteres_BHCN loads the list through
 * Creer_Handicape_criteres_BHCN on its first read while the field is null.
 * Handicape_criteres_BHCN_SansCreation reads or swaps the field without loading.
 */
using System;
using System.Collections.Generic;

namespace Torlavo.Virtualisation
{
    // LISTE DES CLASSES POUR Table_Handicape_criteres_BHCN.cs .
    //========================================================
    public class C_Handicape_criteres_BHCN
    {
        public C_Handicape_criteres_BHCN() { }
        /// <summary>
        /// The seven arguments map one to one onto the properties in declaration order.
        /// </summary>
        public C_Handicape_criteres_BHCN(Int64 __ref, string __tableaux, string __type, string __Criteres, string __Conf, string __Nonconf, string __Obs)
        {
            @ref = __ref; tableaux = __tableaux; type = __type; Criteres = __Criteres; Conf = __Conf; Nonconf = __Nonconf; Obs = __Obs;
        }
        /// <summary>
        /// Holds the numeric key; it is 0 for a record built with the empty constructor.
        /// </summary>
        private Int64 _ref;
        /// <summary>
        /// The @ prefix is needed because ref is a C# keyword; callers still write record.@ref.
        /// </summary>
        public Int64 @ref
        {
            get { return _ref; }
            set { _ref = value; }
            
        }
        private string _tableaux;
        public string tableaux
        {
            get { return _tableaux; }
            set { _tableaux = value; }
            
        }
        private string _type;
        public string type
        {
            get { return _type; }
            set { _type = value; }
            
        }
        private string _Criteres;
        public string Criteres
        {
            get { return _Criteres; }
            set { _Criteres = value; }
            
        }
        private string _Conf;
        public string Conf
        {
            get { return _Conf; }
            set { _Conf = value; }
            
        }
        private string _Nonconf;
        public string Nonconf
        {
            get { return _Nonconf; }
            set { _Nonconf = value; }
            
        }
        private string _Obs;
        public string Obs
        {
            get { return _Obs; }
            set { _Obs = value; }
            
        }
    }


    // LISTE DES CLASS POUR Table_Handicape_criteres_BHCN.cs .
    //============================================================
    public partial class Liste_Handicape_criteres_BHCN
    {
        
		// ATTRIBUT 
		private static List<C_Handicape_criteres_BHCN> _Handicape_criteres_BHCN;

        // PROPRITS DE LA CLASSE 
		public static List<C_Handicape_criteres_BHCN> Handicape_criteres_BHCN
        {
			// The load runs only when the field is null, so every later read shares one list
			// instance until a setter replaces it.
			get { if (_Handicape_criteres_BHCN == null) {   Liste_Handicape_criteres_BHCN.Creer_Handicape_criteres_BHCN();	}
			      return _Handicape_criteres_BHCN;
			    }
			set {_Handicape_criteres_BHCN = value;}
        }
		
		// PROPRITS DE LA CLASSE 
		public static List<C_Handicape_criteres_BHCN> Handicape_criteres_BHCN_SansCreation
        {
			// Returns the field unchanged, null if nothing has been loaded or assigned.
			get { return _Handicape_criteres_BHCN; }
			set {_Handicape_criteres_BHCN = value;}
		}
        
		 // CONSTRUCTEUR DE LA CLASSE 
        public Liste_Handicape_criteres_BHCN() { }

        // MTHODES DE LA CLASSE 
        //============================================================
        public static void Creer_Handicape_criteres_BHCN()
        {
			try
			{ 
			    // Exceptions from Lib_List_Handicape_criteres_BHCN are rethrown as
			    // ArgumentException with the table name in front of the original message; the
			    // original exception object is dropped.
			    Lib_List_Handicape_criteres_BHCN();
			}
			catch (Exception ex) { throw new System.ArgumentException("Erreur Table_Handicape_criteres_BHCN.mdb : Erreur lors du chargement des donnes " + ex.Message); }
		}
    }
}
