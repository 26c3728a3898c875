using System;
using static Torlavo.Fonction_Communes.Fonction_Commune;

namespace Torlavo.Fonction_Communes
{
    // --------------------------------------------------
    // Objet Texte pour affichage liste basique commentaire client étape
    #region Class Generique Class Texte Trier
    /// <summary>
    /// Class Generique avec Propriété Critere_X
    /// </summary>
    public class C_Generique_Class_Texte : ICloneable
    {
        #region Variables Privées
        private string _Criteres;
        private string _Commentaires;
        #endregion

        #region Constructeur
        /// <summary>
        /// Both fields stay null until they are assigned.
        /// </summary>
        public C_Generique_Class_Texte()
        {
            // constructeur Vide
        }
        /// <summary>
        /// Either argument may be null or empty, since nothing here checks them.
        /// </summary>
        public C_Generique_Class_Texte(
            string __criteres, string __commentaires)
        {
            this._Criteres = __criteres;
            this._Commentaires = __commentaires;
        }
        #endregion

        #region Propriétés Public
        public string Criteres
        {
            set
            {
                this._Criteres = value;
            }
            get
            {
                return this._Criteres;
            }
        }
        public string Commentaires
        {
            set
            {
                this._Commentaires = value;
            }
            get
            {
                return this._Commentaires;
            }
        }
        #endregion

        /// <summary>
        /// Clone les valeurs de la class courante dans une autre class de même type
        /// Utilisation de ICloneable.Clone qui fait du shallow copy
        /// Pour deep copy, il faudrait implementer le Icloneable différemment 
        /// </summary>
        /// <returns></returns>
        public object Clone()
        {
            // The shallow copy shares the two string references. Strings are immutable, and
            // assigning a property on the clone replaces only the clone's reference, so edits to
            // either object stay separate. New reference-type fields would be shared.
            return MemberwiseClone();
        }
    }
    #endregion

}
