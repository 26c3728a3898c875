/*
 * Plain holder for one dated status entry of a dossier: a 64-bit row id, the dossier number, and
 * the status date kept as text with no enforced format.
 */
using System;

namespace Torlavo.Virtualisation
{
    public class C_Donnees_Dossier_Etat
    {
        private Int64 _id;
        private Int32 _idDossier;
        private String _dateEtatStatut;

        public C_Donnees_Dossier_Etat()
        {
        }

        /// <summary>
        /// The copy constructor copies nothing; every field stays at its default.
        /// </summary>
        public C_Donnees_Dossier_Etat(C_Donnees_Dossier_Etat source)
        {
        }

        public Int64 id
        {
            get { return this._id; }
            set
            {
                this._id = value;
            }
        }

        public Int32 id_dossier
        {
            get { return this._idDossier; }
            set
            {
                this._idDossier = value;
            }
        }

        public String date_etat_statut
        {
            get { return this._dateEtatStatut; }
            set
            {
                this._dateEtatStatut = value;
            }
        }
    }
}
