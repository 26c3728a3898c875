/*
 * Holds one hotel criteria row as eighteen properties, two Int64 and sixteen String. Each property
 * is a plain pass-through to a private field, with no checks. Rows are built either empty and
 * filled by the setters, or all at once by the eighteen-argument constructor.
 */
using System;
using System.Windows.Forms;
using MySql.Data.MySqlClient;

namespace Torlavo.Virtualisation
{
    public class C_Hotels_Criteres : ICloneable
    {
        #region Le constructeur & déclaration & sauvegarde==== 
        public C_Hotels_Criteres()
        {
            
        }

        /// <summary>
        /// Sixteen of the eighteen parameters are strings taken by position, so swapping two
        /// compiles and stores each value in the other's property (for example __N_crietere and
        /// __N_crietere_doublon). The two Int64 values come first and fourteenth, so a positional
        /// call must put numero right after __Précisions.
        /// </summary>
        public C_Hotels_Criteres(Int64 __ref, string __Chapitre, string __N_crietere_doublon, string __N_crietere, string __Criteres, string __Status, string __Points, string __Hotel_1, string __Hotel_2, string __Hotel_3, string __Hotel_4, string __Hotel_5, string __Précisions, Int64 __numero, String __Details, String __Decalage, String __visite_mystere, String __chambre)
		{
			this.@ref = __ref;
			this.Chapitre = __Chapitre;
			this.N_crietere_doublon = __N_crietere_doublon;
			this.N_crietere = __N_crietere;
			this.Criteres = __Criteres;
			this.Status = __Status;
			this.Points = __Points;
			this.Hotel_1 = __Hotel_1;
			this.Hotel_2 = __Hotel_2;
			this.Hotel_3 = __Hotel_3;
			this.Hotel_4 = __Hotel_4;
			this.Hotel_5 = __Hotel_5;
			// The parameter name has an accented é, but the property it fills, Precisions, does
			// not; named arguments must spell it __Précisions.
			this.Precisions = __Précisions;
			// numero is set separately from @ref, and nothing in this class ties one value to the
			// other.
			this.numero = __numero;
			this.Details = __Details;
			this.Decalage = __Decalage;
			this.visite_mystere = __visite_mystere;
			this.chambre = __chambre;
		}

		//MEMBRES PRIVES
		private
            Int64 _ref;
        private
            String _Chapitre;
        private
            String _N_crietere_doublon;
        private
            String _N_crietere;
        private
            String _Criteres;
        private
            String _Status;
        /// <summary>
        /// Points is kept as a String, so any arithmetic on it needs the caller to parse it first.
        /// </summary>
        private
            String _Points;
        /// <summary>
        /// Hotel_1 to Hotel_5 are five separate String properties rather than a collection, so code
        /// that handles all of them must name each one.
        /// </summary>
        private
            String _Hotel_1;
        private
            String _Hotel_2;
        private
            String _Hotel_3;
        private
            String _Hotel_4;
        private
            String _Hotel_5;
        private
            String _Precisions;
        private
            Int64 _numero;
        private
            String _Details;
        private
            String _Decalage;
        private
            String _visite_mystere;
        private
            String _chambre;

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

		public String Chapitre
        {
            get
            {
                return _Chapitre;
            }

			set
			{
				_Chapitre = value;
			}
		}

		/// <summary>
		/// N_crietere_doublon and N_crietere are independent fields; setting one never changes the
		/// other.
		/// </summary>
		public String N_crietere_doublon
        {
            get
            {
                return _N_crietere_doublon;
            }

			set
			{
				_N_crietere_doublon = value;
			}
		}

		public String N_crietere
        {
            get
            {
                return _N_crietere;
            }

			set
			{
				_N_crietere = value;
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

		public String Status
        {
            get
            {
                return _Status;
            }

			set
			{
				_Status = value;
			}
		}

		public String Points
        {
            get
            {
                return _Points;
            }

			set
			{
				_Points = value;
			}
		}

		public String Hotel_1
        {
            get
            {
                return _Hotel_1;
            }

			set
			{
				_Hotel_1 = value;
			}
		}

		public String Hotel_2
        {
            get
            {
                return _Hotel_2;
            }

			set
			{
				_Hotel_2 = value;
			}
		}

		public String Hotel_3
        {
            get
            {
                return _Hotel_3;
            }

			set
			{
				_Hotel_3 = value;
			}
		}

		public String Hotel_4
        {
            get
            {
                return _Hotel_4;
            }

			set
			{
				_Hotel_4 = value;
			}
		}

		public String Hotel_5
        {
            get
            {
                return _Hotel_5;
            }

			set
			{
				_Hotel_5 = value;
			}
		}

		public String Precisions
        {
            get
            {
                return _Precisions;
            }

			set
			{
				_Precisions = value;
			}
		}

		public Int64 numero
        {
            get
            {
                return _numero;
            }

			set
			{
				_numero = value;
			}
		}

		public String Details
        {
            get
            {
                return _Details;
            }

			set
			{
				_Details = value;
			}
		}

		public String Decalage
        {
            get
            {
                return _Decalage;
            }

			set
			{
				_Decalage = value;
			}
		}

		public String visite_mystere
        {
            get
            {
                return _visite_mystere;
            }

			set
			{
				_visite_mystere = value;
			}
		}

		public String chambre
        {
            get
            {
                return _chambre;
            }

			set
			{
				_chambre = value;
			}
		}

		//METHODES PUBLIQUES

		public object Clone()
        {

            return null;
        }
        #endregion
    }
}
