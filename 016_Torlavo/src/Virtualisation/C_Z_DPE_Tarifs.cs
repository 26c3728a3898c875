/*
 * Holds one pricing line as seven independent text values: a component, its description, unit
 * cost, quantity, total, a group key and an XML value. No property validates, parses or computes
 * anything, so Total is not derived here from CoutUnitaire and Quantite, and whatever writes them
 * must keep them consistent. Each backing field starts as null and stays null until its setter
 * runs.
 */
using System.ComponentModel.DataAnnotations;

namespace Torlavo.Virtualisation
{
    public class C_Z_DPE_Tarifs
    {
        private string _Composant;
        private string _Description;
        private string _CoutUnitaire;
        private string _Quantite;
        private string _Total;
        private string _Clef_groupe_composant;
        private string _Valeur_XML;

        #region Constructeurs
        /// <summary>
        /// Leaves all seven fields null; the line is filled afterwards through the property
        /// setters.
        /// </summary>
        public C_Z_DPE_Tarifs()
        {

        }

        public C_Z_DPE_Tarifs(C_Z_DPE_Tarifs _C_Z_DPE_Tarifs)
        {

        }
        #endregion

        #region Proprietes

        public string Composant
        {
            get
            {
                return _Composant;
            }
            set
            {
                _Composant = value;
            }
        }

        public string Description
        {
            get
            {
                return _Description;
            }
            set
            {
                _Description = value;
            }
        }

        /// <summary>
        /// Kept as text, so any number format, decimal separator or rounding is decided by the code
        /// that writes and reads it.
        /// </summary>
        public string CoutUnitaire
        {
            get
            {
                return _CoutUnitaire;
            }
            set
            {
                _CoutUnitaire = value;
            }
        }

        public string Quantite
        {
            get
            {
                return _Quantite;
            }
            set
            {
                _Quantite = value;
            }
        }

        /// <summary>
        /// Not recalculated when CoutUnitaire or Quantite change; an old total stays until this
        /// setter is called again.
        /// </summary>
        public string Total
        {
            get
            {
                return _Total;
            }
            set
            {
                _Total = value;
            }
        }

        public string Clef_groupe_composant
        {
            get
            {
                return _Clef_groupe_composant;
            }
            set
            {
                _Clef_groupe_composant = value;
            }
        }

        public string Valeur_XML
        {
            get
            {
                return _Valeur_XML;
            }
            set
            {
                _Valeur_XML = value;
            }
        }

        #endregion


    }
}
