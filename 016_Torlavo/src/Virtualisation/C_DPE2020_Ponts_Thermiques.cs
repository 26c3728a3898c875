/*
 * Holds the thermal-bridge settings for one entry as five plain string properties, each a
 * pass-through over a private field with no validation, conversion or default value, so every
 * value is null until a caller assigns it.
 */
using System.Windows.Forms;
using Torlavo.Virtualisation;
using Torlavo.Manager.Virtualisation;
using Torlavo.Virtualisation.Compilation.Common;
using GemBox.Pdf.Content;

namespace Torlavo.Virtualisation
    {
    /// <summary>
    /// The class does no computation; callers fill and read it in any order.
    /// </summary>
    public class C_DPE2020_Ponts_Thermiques
        {
        private string _code_pont_thermiques;
        /// <summary>
        /// Stored as a string, so the caller decides what text means set or unset.
        /// </summary>
        private string _pont_thermiques_manuellement_uniquement;        
        private string _verif_icone;
        private string _Calcul_Composant_xml;
        private string _data_fiche_technique;
        
        #region Propriete
        public string code_pont_thermiques
            {
            get { return this._code_pont_thermiques; }
            set { this._code_pont_thermiques = value; }
            }

            public string pont_thermiques_manuellement_uniquement
            {
                get { return this._pont_thermiques_manuellement_uniquement; }
                set { this._pont_thermiques_manuellement_uniquement = value; }
            }

            public string verif_icone
            {
                get { return this._verif_icone; }
                set { this._verif_icone = value; }
            }

            /// <summary>
            /// Raw XML text, neither parsed nor checked here.
            /// </summary>
            public string Calcul_Composant_xml
            {
                get { return this._Calcul_Composant_xml; }
                set { this._Calcul_Composant_xml = value; }
            }

            public string data_fiche_technique
            {
                get { return this._data_fiche_technique; }
                set { this._data_fiche_technique = value; }
            }
            #endregion
        }
    }
