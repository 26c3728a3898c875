using System;
using System.Data.Common;
using MySql.Data.MySqlClient;
using System.Data.SQLite;
using Newtonsoft.Json;
using Torlavo.Donnees;
using Torlavo.Virtualisation;
namespace Torlavo.Virtualisation
{
    /// <summary>
    /// One meter reading tied to a zone component. Releve and the date are kept as raw strings, so
    /// no format or unit is checked when they are set.
    /// </summary>
    public class C_Z_EDL_Reperage_Compteur
    {
        // champs
        private string _Type;
        /// <summary>
        /// The properties below have their own storage, so these fields stay unset when a property
        /// is written. The date is exposed as Date_BugVB, not as Date.
        /// </summary>
        private string _Releve;
        private string _Date;
        private string _Observation;
        private string _ClefComposant;
        private string _Fermee;
        private string _Sortie;
        private string _Photo;

        // nom de la table
        public static string Table_Z_EDL_Reperage_Compteur = C_Virtualisation.T("Z_EDL_Reperage_Compteur");

        // constructeur
        public C_Z_EDL_Reperage_Compteur()
        {
        }

        /// <summary>
        /// champ Type
        /// </summary>
        public string Type { get; set; }

        /// <summary>
        /// champ Releve
        /// </summary>
        public string Releve { get; set; }

        /// <summary>
        /// champ Date
        /// </summary>
        public string Date_BugVB { get; set; }

        /// <summary>
        /// champ Observation
        /// </summary>
        public string Observation { get; set; }

        /// <summary>
        /// champ Photo
        /// </summary>
        public string Photo { get; set; }

        /// <summary>
        /// champ ClefComposant
        /// </summary>
        public string ClefComposant { get; set; }

        /// <summary>
        /// champ Fermee
        /// </summary>
        public string Fermee { get; set; }

        /// <summary>
        /// champ Sortie
        /// </summary>
        public string Sortie { get; set; }
    }
}
