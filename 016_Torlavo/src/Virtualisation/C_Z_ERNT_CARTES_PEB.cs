/*
 * Stores one entry of seven strings, each exposed as a get/set property over a private field with
 * no checks or conversion. An instance is built with the parameterless constructor and then filled
 * through the setters, so the order in which properties are assigned does not matter. No member
 * reads or combines another, so consistency between related values is left to the code that fills
 * them.
 */
using System.Collections.Generic;

namespace Torlavo.Virtualisation
{
    public class C_Z_ERNT_CARTES_PEB
    {
        private string _id_classement_champs;

        private string _ClefComposant;

        private string _Plan;

        private string _Type;

        private string _Repertoire_plan;

        private string _Acces_relatif_plan;

        private string _Carte_Referente;

        private string _Detail_XML;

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

        public static void Trier_id_classement_champs(ref List<C_Z_ERNT_CARTES_PEB> _liste)
        {
        }

        /// <summary>
        /// Assigns nothing, so every property reads null until its setter runs; callers must set
        /// ClefComposant and the other values explicitly.
        /// </summary>
        public C_Z_ERNT_CARTES_PEB()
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

        public string Plan
        {
            get
            {
                return _Plan;
            }
            set
            {
                _Plan = value;
            }
        }

        public string Type
        {
            get
            {
                return _Type;
            }
            set
            {
                _Type = value;
            }
        }

        /// <summary>
        /// Repertoire_plan and Acces_relatif_plan are independent strings; nothing here joins them
        /// into one path or checks that either exists on disk.
        /// </summary>
        public string Repertoire_plan
        {
            get
            {
                return _Repertoire_plan;
            }
            set
            {
                _Repertoire_plan = value;
            }
        }

        public string Acces_relatif_plan
        {
            get
            {
                return _Acces_relatif_plan;
            }
            set
            {
                _Acces_relatif_plan = value;
            }
        }

        /// <summary>
        /// Carte_Referente is plain text with no link to another instance; the class does not look
        /// up or check the value it holds.
        /// </summary>
        public string Carte_Referente
        {
            get
            {
                return _Carte_Referente;
            }
            set
            {
                _Carte_Referente = value;
            }
        }

        /// <summary>
        /// Kept as raw text; the setter does not parse the XML, so malformed content is stored
        /// unchanged.
        /// </summary>
        public string Detail_XML
        {
            get
            {
                return _Detail_XML;
            }
            set
            {
                _Detail_XML = value;
            }
        }
    }
}
