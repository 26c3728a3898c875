/*
 * Holds one participant record as thirteen string properties, each a plain get/set over its own
 * field, plus a static sort that reorders a list of these records by Type, then Nom_societe.
 * Values are stored as given, with no trimming or validation, and every field is null on a new
 * instance. The sort is the only logic. It compares both keys as text with the default
 * culture-sensitive string comparer, so that comparer's rules set the order.
 */
using Torlavo.Virtualisation;
using Serilog;
using System;
using System.Collections.Generic;
using System.Linq;
using System.Runtime.CompilerServices;
using System.Web.UI;
using System.Web.UI.WebControls;

namespace Torlavo.Virtualisation
{
    public class C_Z_acteurs_liste_intervenants
    {


        #region "Fonctions privées liées."

        private string _ID;
        /// <summary>
        /// Primary sort key for Trier_Type_Nom_societe.
        /// </summary>
        private string _Type;
        /// <summary>
        /// Secondary sort key; it only orders records that share the same Type.
        /// </summary>
        private string _Nom_societe;
        private string _Nom_contact;
        private string _Adresse;
        /// <summary>
        /// Kept as text, so leading zeros in a value survive; nothing here checks its length or
        /// digits.
        /// </summary>
        private string _CP;
        private string _Ville;
        private string _pays;
        private string _Tel;
        private string _fax;
        private string _mail;
        private string _Commentaire;

        /// <summary>
        /// Not part of the sort, so its value has no effect on where a record lands.
        /// </summary>
        private string _Presents;
        #endregion



        #region "Constructeurs."

        /// <summary>
        /// NoInlining here and on each accessor stops the JIT from inlining them, so every get and
        /// set stays a real call.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        public C_Z_acteurs_liste_intervenants()
        {
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        public C_Z_acteurs_liste_intervenants(C_Z_acteurs_liste_intervenants _C_Z_acteurs_liste_intervenants)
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

        /// <summary>
        /// A null Type sorts before any non-null Type, and records with an equal Type fall through
        /// to Nom_societe for their order.
        /// </summary>
        public string Type
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get
            {
                return _Type;
            }

            [MethodImpl(MethodImplOptions.NoInlining)]
            set
            {
                _Type = value;
            }
        }

        public string Nom_societe
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get
            {
                return _Nom_societe;
            }

            [MethodImpl(MethodImplOptions.NoInlining)]
            set
            {
                _Nom_societe = value;
            }
        }

        public string Nom_contact
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get
            {
                return _Nom_contact;
            }

            [MethodImpl(MethodImplOptions.NoInlining)]
            set
            {
                _Nom_contact = value;
            }
        }

        public string Adresse
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get
            {
                return _Adresse;
            }

            [MethodImpl(MethodImplOptions.NoInlining)]
            set
            {
                _Adresse = value;
            }
        }

        public string CP
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get
            {
                return _CP;
            }

            [MethodImpl(MethodImplOptions.NoInlining)]
            set
            {
                _CP = value;
            }
        }

        public string Ville
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get
            {
                return _Ville;
            }

            [MethodImpl(MethodImplOptions.NoInlining)]
            set
            {
                _Ville = value;
            }
        }

        public string pays
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get
            {
                return _pays;
            }

            [MethodImpl(MethodImplOptions.NoInlining)]
            set
            {
                _pays = value;
            }
        }

        public string Tel
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get
            {
                return _Tel;
            }

            [MethodImpl(MethodImplOptions.NoInlining)]
            set
            {
                _Tel = value;
            }
        }

        public string fax
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get
            {
                return _fax;
            }

            [MethodImpl(MethodImplOptions.NoInlining)]
            set
            {
                _fax = value;
            }
        }

        public string mail
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get
            {
                return _mail;
            }

            [MethodImpl(MethodImplOptions.NoInlining)]
            set
            {
                _mail = value;
            }
        }

        public string Commentaire
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get
            {
                return _Commentaire;
            }

            [MethodImpl(MethodImplOptions.NoInlining)]
            set
            {
                _Commentaire = value;
            }
        }

        public string Presents
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get
            {
                return _Presents;
            }

            [MethodImpl(MethodImplOptions.NoInlining)]
            set
            {
                _Presents = value;
            }
        }
        #endregion

        #region "Procedures"

        /// <summary>
        /// Public procédure, bas niveau :
        /// Trier Liste 
        /// </summary>
        /// <remarks></remarks>
        [MethodImpl(MethodImplOptions.NoInlining)]
        public static void Trier_Type_Nom_societe(ref List<C_Z_acteurs_liste_intervenants> _liste)
        {
            // OrderBy/ThenBy produce a new sorted list that is assigned back through ref. The
            // caller's variable then points at the new list, while the old list object keeps its
            // order. The sort is stable, so records equal on both Type and Nom_societe keep their
            // input order. Example: Types "B","A","A" with names "x","z","y" come out as A/y, A/z,
            // B/x. An empty list yields an empty list. A null list throws ArgumentNullException,
            // and a null element throws NullReferenceException in a key selector.
            _liste = _liste.OrderBy(x => x.Type).ThenBy(x => x.Nom_societe).ToList();
        }

        #endregion
    }
}
