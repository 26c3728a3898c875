/*
 * Holds one entry of six strings, each behind a get/set property over a private field that stores
 * exactly what is assigned. Instances start empty from the parameterless constructor and are
 * filled through the setters in any order. No member reads another, so agreement between related
 * values is up to the caller.
 */
using System.Collections.Generic;

namespace Torlavo.Virtualisation
{
    public class C_Z_ERNT_Risques_PEB
    {
        private string _id_classement_champs;

        private string _ClefComposant;

        private string _Titre;

        private string _PPR;

        private string _Etat_PPR;

        private string _Immeuble_concerne;

        private string _TVX;

        public string id_classement_champs
        {
            get
            {
                return _id_classement_champs;
            }
            set
            {
                _id_classement_champs = value;
            }
        }

        public static void Trier_id_classement_champs(ref List<C_Z_ERNT_Risques_PEB> _liste)
        {
        }

        /// <summary>
        /// Sets nothing, so every property reads null until it is assigned.
        /// </summary>
        public C_Z_ERNT_Risques_PEB()
        {
        }

        public C_Z_ERNT_Risques_PEB(C_Z_ERNT_Risques_PEB _composant)
        {
        }

        public string ClefComposant
        {
            get
            {
                return _ClefComposant;
            }
            set
            {
                _ClefComposant = value;
            }
        }

        public string Titre
        {
            get
            {
                return _Titre;
            }
            set
            {
                _Titre = value;
            }
        }

        /// <summary>
        /// PPR and Etat_PPR are separate strings; no rule ties one to the other, so either can be
        /// set alone or left null.
        /// </summary>
        public string PPR
        {
            get
            {
                return _PPR;
            }
            set
            {
                _PPR = value;
            }
        }

        public string Etat_PPR
        {
            get
            {
                return _Etat_PPR;
            }
            set
            {
                _Etat_PPR = value;
            }
        }

        /// <summary>
        /// Immeuble_concerne is text, not a flag, so any value, including null or an empty string,
        /// is stored and returned as given.
        /// </summary>
        public string Immeuble_concerne
        {
            get
            {
                return _Immeuble_concerne;
            }
            set
            {
                _Immeuble_concerne = value;
            }
        }

        public string TVX
        {
            get
            {
                return _TVX;
            }
            set
            {
                _TVX = value;
            }
        }
    }
}
