/*
 * Holds one costing record as five String properties over private fields. The record is filled
 * either by the five-argument constructor or through the setters, and Clone returns a separate
 * object carrying the same five values.
 */
using System;
using System.Windows.Forms;
using MySql.Data.MySqlClient;

namespace Torlavo.Virtualisation
{
    public class C_Hand_base_Chiffrage : ICloneable
    {
        #region Le constructeur & déclaration & sauvegarde==== 
        public C_Hand_base_Chiffrage()
        {

        }

        /// <summary>
        /// All arguments are strings and go in the order ref, resume, cout, type, num. Swapping two
        /// compiles without error and stores the values in the wrong properties.
        /// </summary>
        public C_Hand_base_Chiffrage(String __ref, string __resume, String __cout, String __type, String __num)
        {
            // The @ prefix is needed because ref is a C# keyword; the property itself is named
            // ref.
            this.@ref = __ref;
            this.resumer = __resume;
            this.Cout = __cout;
            this.Type = __type;
            this.num = __num;
        }

		//MEMBRES PRIVES
		private
            String _ref;
        private
            String _resume;
        private
            String _cout;
        private
            String _type;
        private
            String _num;

		//MEMBRES PUBLICS

		public String @ref
		{
			get
			{
				return _ref;
			}

			set
			{
				_ref = value;
			}
		}

		public String Cout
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

		public String Type
        {
            get
            {
                return _type;
            }

			set
			{
				_type = value;
			}
		}

		public String num
        {
            get
            {
                return _num;
            }

			set
			{
				_num = value;
			}
		}

		/// <summary>
		/// Builds a new instance and copies all five properties. Strings are immutable, so setting
		/// a property on the copy leaves the original unchanged. A property added to this class
		/// must also be copied here, or clones will lack it.
		/// </summary>
		public object Clone()
        {
            C_Hand_base_Chiffrage retour = new C_Hand_base_Chiffrage();
            retour.@ref = this.@ref;
            retour.resumer = this.resumer;
            retour.Cout = this.Cout;
            retour.Type = this.Type;
            retour.num = this.num;

            return retour;
        }
        #endregion
    }
}
