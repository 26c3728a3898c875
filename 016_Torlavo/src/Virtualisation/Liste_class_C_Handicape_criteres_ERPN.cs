/*
 * Defines a criterion row keyed by a 64-bit @ref with six string columns, and a static list of
 * rows shared across the process. The Handicape_criteres_ERPN getter calls
 * Creer_Handicape_criteres_ERPN when the field is null and then hands back the field.
 * Handicape_criteres_ERPN_SansCreation exposes the field with no load.
 */
using System;
using System.Collections.Generic;

namespace Torlavo.Virtualisation
{
    // LISTE DES CLASSES POUR Table_Handicape_criteres_ERPN.cs .
    //========================================================
    public class C_Handicape_criteres_ERPN
    {
        public C_Handicape_criteres_ERPN() { }
        public C_Handicape_criteres_ERPN(Int64 __ref, string __tableaux, string __type, string __Criteres, string __Conf, string __Nonconf, string __Obs)
        {
            // Each argument goes to the property of the same name, in the order they are declared.
            @ref = __ref; tableaux = __tableaux; type = __type; Criteres = __Criteres; Conf = __Conf; Nonconf = __Nonconf; Obs = __Obs;
        }
        private Int64 _ref;
        /// <summary>
        /// Named with the verbatim prefix since ref is reserved in C#.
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


    // LISTE DES CLASS POUR Table_Handicape_criteres_ERPN.cs .
    //============================================================
    public partial class Liste_Handicape_criteres_ERPN
    {
        
		// ATTRIBUT 
		private static List<C_Handicape_criteres_ERPN> _Handicape_criteres_ERPN;

        // PROPRITS DE LA CLASSE 
		public static List<C_Handicape_criteres_ERPN> Handicape_criteres_ERPN
        {
			// A null field triggers the load; a non-null one, even empty, is returned as is, so
			// later reads share the same list.
			get { if (_Handicape_criteres_ERPN == null) {   Liste_Handicape_criteres_ERPN.Creer_Handicape_criteres_ERPN();	}
			      return _Handicape_criteres_ERPN;
			    }
			set {_Handicape_criteres_ERPN = value;}
        }
		
		// PROPRITS DE LA CLASSE 
		public static List<C_Handicape_criteres_ERPN> Handicape_criteres_ERPN_SansCreation
        {
			// Lets code set or inspect the list without starting a load.
			get { return _Handicape_criteres_ERPN; }
			set {_Handicape_criteres_ERPN = value;}
		}
        
		 // CONSTRUCTEUR DE LA CLASSE 
        public Liste_Handicape_criteres_ERPN() { }

        // MTHODES DE LA CLASSE 
        //============================================================
        public static void Creer_Handicape_criteres_ERPN()
        {
			// A failed load surfaces as an ArgumentException whose text is the table name followed
			// by the caught exception's message; nothing else from that exception is kept.
			try
			{ 
			    Lib_List_Handicape_criteres_ERPN();
			}
			catch (Exception ex) { throw new System.ArgumentException("Erreur Table_Handicape_criteres_ERPN.mdb : Erreur lors du chargement des donnes " + ex.Message); }
		}
    }
}
