/*
 * Holds one recommendation record as eight mutable properties. Each property reads and writes its
 * own private field, with no checks or conversion. A record is either built empty and filled
 * through the setters, or filled at once by the eight-argument constructor.
 * Liste_Hand_Base_Recomandation keeps a static list of these records.
 */
using System;
using System.Windows.Forms;
using MySql.Data.MySqlClient;

namespace Torlavo.Virtualisation
{
    public class C_Hand_Base_Recomandation : ICloneable
    {
        /// <summary>
        /// Leaves every string property null and index at 0 until a caller sets them.
        /// </summary>
        public C_Hand_Base_Recomandation()
        {
        }

        /// <summary>
        /// Arguments are taken by position and seven of them are strings, so swapping two compiles
        /// without error. __type_reperage lands in tableaux and __resume lands in resumer; the
        /// other parameters match their property names.
        /// </summary>
        public C_Hand_Base_Recomandation(string __id, string __type_reperage, Int64 __index,
                                         string __resume, string __detail, string __avantage,
                                         string __inconvenient, string __cout)
        {
            this.id = __id;
            this.tableaux = __type_reperage;
            this.index = __index;
            this.resumer = __resume;
            this.detail = __detail;
            this.avantage = __avantage;
            this.inconvenient = __inconvenient;
            this.cout = __cout;
        }

        #region Les membres
        //MEMBRES PRIVES
		private
            String _id;
        private
            String _type_reperage;
        private
            Int64 _index;
        private
            String _resume;
        private
            String _detail;
        private
            String _avantage;
        private
            String _inconvenient;
        private
            String _cout;

		//MEMBRES PUBLICS

        public String id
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

		/// <summary>
		/// Exposes the _type_reperage field under a different name, so reading or setting tableaux
		/// works on the value passed as __type_reperage.
		/// </summary>
		public String tableaux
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

		/// <summary>
		/// Backed by _resume; the constructor fills it from __resume.
		/// </summary>
		public String resumer
        {
            get
            {
                return _resume;
            }

			set
			{
				_resume = value;
			}
		}

		public String detail
        {
            get
            {
                return _detail;
            }

			set
			{
				_detail = value;
			}
		}

		public String avantage
        {
            get
            {
                return _avantage;
            }

			set
			{
				_avantage = value;
			}
		}

		public String inconvenient
        {
            get
            {
                return _inconvenient;
            }

			set
			{
				_inconvenient = value;
			}
		}

		public String cout
        {
            get
            {
                return _cout;
            }

			set
			{
				_cout = value;
			}
		}

		#endregion

		#region Le constructeur & déclaration & sauvegarde==== 
		public object Clone()
        {
            return null;
        }
        #endregion
    }
}
