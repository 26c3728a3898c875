/*
 * A mutable string record: one Critere value plus five values named Une_Etoile through
 * Cinq_Etoiles, each exposed through a get/set property that reads and writes its backing field
 * directly with no checks or conversion.
 */
using System.Data.SqlClient;
using System.Reflection.Emit;
using System.Resources;

namespace Torlavo.Virtualisation
{
    public class C_Z_Hotel_C_Resultats_CriteresCarte
    { 
        /// <summary>
        /// The empty constructor assigns nothing, so every backing field starts as null, and
        /// reading a property before setting it returns null.
        /// </summary>
        string _Critere;
        string _Une_Etoile;
        string _Deux_Etoiles;
        string _Trois_Etoiles;
        string _Quatre_Etoiles;
        string _Cinq_Etoiles;
        public C_Z_Hotel_C_Resultats_CriteresCarte() { }
        public string Critere
        {
            get { return _Critere; }
            set { _Critere = value; }
        }
        public string Une_Etoile
        {
            get { return _Une_Etoile; }
            set { _Une_Etoile = value; }
        }
        public string Deux_Etoiles
        {
            get { return _Deux_Etoiles; }
            set { _Deux_Etoiles = value; }
        }
        public string Trois_Etoiles
        {
            get { return _Trois_Etoiles; }
            set { _Trois_Etoiles = value; }
        }
        public string Quatre_Etoiles
        {
            get { return _Quatre_Etoiles; }
            set { _Quatre_Etoiles = value; }
        }
        public string Cinq_Etoiles
        {
            get { return _Cinq_Etoiles; }
            set { _Cinq_Etoiles = value; }
        }
    }
}
