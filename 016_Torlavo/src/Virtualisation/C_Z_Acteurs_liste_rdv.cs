/*
 * Holds one appointment as twelve string properties, each a plain get/set over its own private
 * field, plus a static sort that reorders a list of these records. No value is parsed, trimmed or
 * checked: a setter stores exactly what it receives, and every field reads null until it is set.
 * Ordering is the only logic, and it compares date_debut_codee and horaire_debut as text, so the
 * format of those values decides the order.
 */
using Torlavo.Virtualisation;
using Serilog;
using System.Collections.Generic;
using System.Linq;
using System.Runtime.CompilerServices;
using System.Web.UI;
using System.Web.UI.WebControls;

namespace Torlavo.Virtualisation
{
    public class C_Z_Acteurs_liste_rdv
    {


        #region "Fonctions privées liées."

        /// <summary>
        /// Backing fields, one per property; each is read and written only by its matching
        /// property, with no conversion in between.
        /// </summary>
        private string _ID;
        private string _Objet;
        private string _Localisation;
        private string _Categorie;
        private string _Notes;
        private string _date_debut;
        private string _date_fin;
        /// <summary>
        /// Secondary sort key in Trier_date_debut_codee_puis_horaire_debut; it only decides order
        /// among records whose date_debut_codee is equal.
        /// </summary>
        private string _horaire_debut;
        private string _horaire_fin;
        private string _liste_intervenants;
        /// <summary>
        /// Primary sort key in Trier_date_debut_codee_puis_horaire_debut, compared as a string
        /// rather than as a date.
        /// </summary>
        private string _date_debut_codee;
        /// <summary>
        /// The sort does not use this field, so two records with the same start code keep their
        /// previous relative order unless horaire_debut differs.
        /// </summary>
        private string _date_fin_codee;
        #endregion

        #region "Constructeurs."

        /// <summary>
        /// NoInlining here and on every accessor stops the JIT from inlining these members, so each
        /// one is a real call that shows up in stack traces.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        public C_Z_Acteurs_liste_rdv()
        {
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        public C_Z_Acteurs_liste_rdv(C_Z_Acteurs_liste_rdv _C_Z_Acteurs_liste_rdv)
        {
        }

        #endregion

        #region "Les propriétés "
        public string ID
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get
            {
                return _ID;
            }

            [MethodImpl(MethodImplOptions.NoInlining)]
            set
            {
                _ID = value;
            }
        }

        public string Objet
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get
            {
                return _Objet;
            }

            [MethodImpl(MethodImplOptions.NoInlining)]
            set
            {
                _Objet = value;
            }
        }

        public string Localisation
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get
            {
                return _Localisation;
            }

            [MethodImpl(MethodImplOptions.NoInlining)]
            set
            {
                _Localisation = value;
            }
        }

        public string Categorie
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get
            {
                return _Categorie;
            }

            [MethodImpl(MethodImplOptions.NoInlining)]
            set
            {
                _Categorie = value;
            }
        }

        public string Notes
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get
            {
                return _Notes;
            }

            [MethodImpl(MethodImplOptions.NoInlining)]
            set
            {
                _Notes = value;
            }
        }

        public string date_debut
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get
            {
                return _date_debut;
            }

            [MethodImpl(MethodImplOptions.NoInlining)]
            set
            {
                _date_debut = value;
            }
        }

        public string date_fin
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get
            {
                return _date_fin;
            }

            [MethodImpl(MethodImplOptions.NoInlining)]
            set
            {
                _date_fin = value;
            }
        }

        /// <summary>
        /// Sorting compares this text character by character, so "9:00" sorts after "10:30" because
        /// '9' is greater than '1', while "09:00" sorts before it. Values must be zero-padded for
        /// the sort to follow clock order.
        /// </summary>
        public string horaire_debut
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get
            {
                return _horaire_debut;
            }

            [MethodImpl(MethodImplOptions.NoInlining)]
            set
            {
                _horaire_debut = value;
            }
        }

        public string horaire_fin
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get
            {
                return _horaire_fin;
            }

            [MethodImpl(MethodImplOptions.NoInlining)]
            set
            {
                _horaire_fin = value;
            }
        }

        public string liste_intervenants
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get
            {
                return _liste_intervenants;
            }

            [MethodImpl(MethodImplOptions.NoInlining)]
            set
            {
                _liste_intervenants = value;
            }
        }

        /// <summary>
        /// The same text comparison applies here: "10" sorts before "9", so only fixed-width codes
        /// put records in chronological order.
        /// </summary>
        public string date_debut_codee
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get
            {
                return _date_debut_codee;
            }

            [MethodImpl(MethodImplOptions.NoInlining)]
            set
            {
                _date_debut_codee = value;
            }
        }

        public string date_fin_codee
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get
            {
                return _date_fin_codee;
            }

            [MethodImpl(MethodImplOptions.NoInlining)]
            set
            {
                _date_fin_codee = value;
            }
        }

        #endregion

        #region "Procedures"

        /// <summary>
        /// Public procédure, bas niveau :
        /// Trier Liste date_debut_codee puis horaire_debut 
        /// </summary>
        /// <remarks></remarks>
        [MethodImpl(MethodImplOptions.NoInlining)]
        public static void Trier_date_debut_codee_puis_horaire_debut(ref List<C_Z_Acteurs_liste_rdv> _liste)
        {
            // OrderBy/ThenBy build a new sorted list and assign it back through the ref parameter.
            // The caller's variable then points at the new list, while the old list object keeps
            // its order for anyone else holding it. The sort is stable, so records equal on both
            // keys stay in input order. It uses the default, culture-sensitive string comparer,
            // and nulls sort first. An empty list yields an empty list. A null list throws
            // ArgumentNullException, and a null element throws NullReferenceException inside a key
            // selector.
            _liste = _liste.OrderBy(x => x.date_debut_codee).ThenBy(x => x.horaire_debut).ToList();
        }

        #endregion
    }
}
