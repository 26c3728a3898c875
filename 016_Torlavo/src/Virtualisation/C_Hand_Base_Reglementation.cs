/*
 * Holds one regulation record: sixteen scalar values kept in private fields behind get/set
 * properties, plus a public list of C_Z_Exp_Handicape_Recommandations objects. The only
 * constructor takes no arguments, so a record is always filled one property at a time through the
 * setters. The properties copy values straight in and out with no checks.
 * Liste_Hand_Base_Reglementation keeps a static list of these records.
 */
using System;
using System.Collections.Generic;
using System.Windows.Forms;
using MySql.Data.MySqlClient;
using Torlavo.Virtualisation;

namespace Torlavo.Virtualisation
{
    public class C_Hand_Base_Reglementation
    {
        #region les constructeurs 
        /// <summary>
        /// Creates a record whose String properties are null and whose seven Int64 properties (id,
        /// index and the five handic_ values) are 0. fiches_anomalies is also null at this point.
        /// </summary>
        public C_Hand_Base_Reglementation()
        {
        }
        #endregion

        #region les membres 
        private
            Int64 _id;
        private
            String _type_reperage;
        private
            Int64 _index;
        private
            String _criteres;
        private
            String _num_critere;
        private
            String _reglementation;
        private
            String _supprimer;
        private
            String _bouton;
        private
            String _type_bouton;
        private
            String _degre_urgence;
        /// <summary>
        /// The five handic_ fields are Int64, while bouton, type_bouton, num_bouton and the other
        /// descriptive fields are String, so callers compare handic_ values as numbers and the rest
        /// as text.
        /// </summary>
        private
            Int64 _handic_moteur;
        private
            Int64 _handic_visuel;
        private
            Int64 _handic_auditif;
        private
            Int64 _handic_mentpsy;
        private
            String _num_bouton;
        private
            Int64 _handic_reduit;

        /// <summary>
        /// A public field rather than a property, and the constructor does not create it. It stays
        /// null until a caller assigns a list, so code that adds to it must create the list first.
        /// Whoever assigns it shares that same list instance with the record.
        /// </summary>
        public List<C_Z_Exp_Handicape_Recommandations> fiches_anomalies;

        /// <summary>
        /// Unlike C_Hand_Base_Recomandation, whose id is a String, the id here is an Int64.
        /// </summary>
        public Int64 id
        {
            get
            {
                return _id;
            }

			set
			{
				_id = value;
			}
		}

		public String type_reperage
        {
            get
            {
                return _type_reperage;
            }

			set
			{
				_type_reperage = value;
			}
		}

		public Int64 index
        {
            get
            {
                return _index;
            }

			set
			{
				_index = value;
			}
		}

		public String criteres
        {
            get
            {
                return _criteres;
            }

			set
			{
				_criteres = value;
			}
		}

		public String num_critere
        {
            get
            {
                return _num_critere;
            }

			set
			{
				_num_critere = value;
			}
		}

		public String reglementation
        {
            get
            {
                return _reglementation;
            }

			set
			{
				_reglementation = value;
			}
		}

		public String supprimer
        {
            get
            {
                return _supprimer;
            }

			set
			{
				_supprimer = value;
			}
		}

		public String bouton
        {
            get
            {
                return _bouton;
            }

			set
			{
				_bouton = value;
			}
		}

		public String type_bouton
        {
            get
            {
                return _type_bouton;
            }

			set
			{
				_type_bouton = value;
			}
		}

		public String degre_urgence
        {
            get
            {
                return _degre_urgence;
            }

			set
			{
				_degre_urgence = value;
			}
		}

		public Int64 handic_moteur
        {
            get
            {
                return _handic_moteur;
            }

			set
			{
				_handic_moteur = value;
			}
		}

		public Int64 handic_visuel
        {
            get
            {
                return _handic_visuel;
            }

			set
			{
				_handic_visuel = value;
			}
		}

		public Int64 handic_auditif
        {
            get
            {
                return _handic_auditif;
            }

			set
			{
				_handic_auditif = value;
			}
		}

		public Int64 handic_mentpsy
        {
            get
            {
                return _handic_mentpsy;
            }

			set
			{
				_handic_mentpsy = value;
			}
		}

		public String num_bouton
        {
            get
            {
                return _num_bouton;
            }

			set
			{
				_num_bouton = value;
			}
		}

		public Int64 handic_reduit
        {
            get
            {
                return _handic_reduit;
            }

			set
			{
				_handic_reduit = value;
			}
		}

		#endregion
	}
}
