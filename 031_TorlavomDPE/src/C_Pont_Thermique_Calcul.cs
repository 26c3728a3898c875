/*
 * Holds five two-dimensional object arrays behind plain properties that store and return the array
 * references as given, with no copying, sizing or type checks on the cells.
 */
namespace Torlavo.mDPE
{
    class C_Pont_Thermique_Calcul
    {
        #region variables d'objet
        /// <summary>
        /// Each array is null until its setter runs, so indexing it earlier throws
        /// NullReferenceException.
        /// </summary>
        private object[,] _liste_plancher_mur;
        private object[,] _liste_plancher_intermediaire_mur;
        private object[,] _liste_plafond_mur;
        private object[,] _liste_refend_mur;
        private object[,] _liste_ouvrant_mur;
        #endregion variables d'objet
        #region propriétés d'objet
        /// <summary>
        /// The getter returns the stored array itself, so writing a cell through it changes what
        /// every other holder of that array sees.
        /// </summary>
        public object[,] liste_plancher_mur
        {
            get { return _liste_plancher_mur; }
            set { _liste_plancher_mur = value; }
        }

        public object[,] liste_plancher_intermediaire_mur
        {
            get { return _liste_plancher_intermediaire_mur; }
            set { _liste_plancher_intermediaire_mur = value; }
        }

        public object[,] liste_plafond_mur
        {
            get { return _liste_plafond_mur; }
            set { _liste_plafond_mur = value; }
        }

        public object[,] liste_refend_mur
        {
            get { return _liste_refend_mur; }
            set { _liste_refend_mur = value; }
        }

        public object[,] liste_ouvrant_mur
        {
            get { return _liste_ouvrant_mur; }
            set { _liste_ouvrant_mur = value; }
        }
        #endregion propriétés d'objet
    }
}
