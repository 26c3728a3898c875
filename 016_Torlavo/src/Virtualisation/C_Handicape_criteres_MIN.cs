/*
 * Holds one criteria row as seven properties, an Int64 reference and six strings, each reading and
 * writing its own private field with no checks. Unlike the other record classes here, it has no
 * Clone method. Liste_Handicape_criteres_MIN keeps a static list of these rows.
 */
using System;
using System.Windows.Forms;
using MySql.Data.MySqlClient;

namespace Torlavo.Virtualisation
{
    public class C_Handicape_criteres_MIN
    {
        #region Le constructeur & déclaration & sauvegarde==== 
        public C_Handicape_criteres_MIN()
        {
        }

		public C_Handicape_criteres_MIN(long __ref, string __tableaux, string __type, string __Criteres, string __Conf, string __Nonconf, string __Obs)
        {
            // The @ prefix is needed because ref is a C# keyword; callers name the property @ref
            // in code.
            this.@ref = __ref;
            this.tableaux = __tableaux;
            this.type = __type;
            this.Criteres = __Criteres;
            this.Conf = __Conf;
            this.Nonconf = __Nonconf;
            this.Obs = __Obs;
        }

		//MEMBRES PRIVES
		private
            Int64 _ref;
        private
            String _tableaux;
        private
            String _type;
        private
            String _Criteres;
        private
            String _Conf;
        private
            String _Nonconf;
        private
            String _Obs;

		//MEMBRES PUBLICS

		public Int64 @ref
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

		public String tableaux
        {
            get
            {
                return _tableaux;
            }

			set
			{
				_tableaux = value;
			}
		}

		public String type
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

		public String Criteres
        {
            get
            {
                return _Criteres;
            }

			set
			{
				_Criteres = value;
			}
		}

		public String Conf
        {
            get
            {
                return _Conf;
            }

			set
			{
				_Conf = value;
			}
		}

		public String Nonconf
        {
            get
            {
                return _Nonconf;
            }

			set
			{
				_Nonconf = value;
			}
		}

		public String Obs
        {
            get
            {
                return _Obs;
            }

			set
			{
				_Obs = value;
			}
		}

		#endregion
	}
}
