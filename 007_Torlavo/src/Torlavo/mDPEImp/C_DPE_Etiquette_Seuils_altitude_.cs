/*
 * Stores per-class numbers. C_DPE_Etiquette_Seuils_altitude records a reference surface plus an
 * energy and a CO2 value for each class A to F. Liste_DPE_Etiquette_Seuils_altitude keeps one
 * static list of such records for the whole process. Its main getter calls
 * Creer_DPE_Etiquette_Seuils_altitude when the field is null, but that method body is empty, so
 * the getter returns null until a setter assigns a list.
 */
using System.Collections.Generic;

namespace Torlavo.mDPEImp
{
    /// <summary>
    /// Each property reads and writes its backing field directly, with no validation, so any
    /// double, including negative or NaN, is accepted.
    /// </summary>
    class C_DPE_Etiquette_Seuils_altitude
    {

        double _Surface_Ref;
        /// <summary>
        /// Energy and CO2 values come in pairs per class. There are six classes, A to F, and no
        /// field for any class beyond F.
        /// </summary>
        double _A_NRJ;
        double _A_CO2;
        double _B_NRJ;
        double _B_CO2;
        double _C_NRJ;
        double _C_CO2;
        double _D_NRJ;
        double _D_CO2;
        double _E_NRJ;
        double _E_CO2;
        double _F_NRJ;
        double _F_CO2;

        #region privé 
        // Constructor.
        public C_DPE_Etiquette_Seuils_altitude()
        {

        }
        #endregion

        #region getter

        // getter setter
        public double Surface_Ref
        {
            get { return _Surface_Ref; }
            set { _Surface_Ref = value; }
        }

        // getter setter
        public double ClassANrj
        {
            get { return _A_NRJ; }
            set { _A_NRJ = value; }
        }

        // getter setter
        public double ClassACo2
        {
            get { return _A_CO2; }
            set { _A_CO2 = value; }
        }

        // getter setter
        public double ClassBNrj
        {
            get { return _B_NRJ; }
            set { _B_NRJ = value; }
        }

        // getter setter
        public double ClassBCo2
        {
            get { return _B_CO2; }
            set { _B_CO2 = value; }
        }

        // getter setter
        public double ClassCNrj
        {
            get { return _C_NRJ; }
            set { _C_NRJ = value; }
        }

        // getter setter
        public double ClassCCo2
        {
            get { return _C_CO2; }
            set { _C_CO2 = value; }
        }

        // getter setter
        public double ClassDNrj
        {
            get { return _D_NRJ; }
            set { _D_NRJ = value; }
        }

        // getter setter
        public double ClassDCo2
        {
            get { return _D_CO2; }
            set { _D_CO2 = value; }
        }

        // getter setter
        public double ClassENrj
        {
            get { return _E_NRJ; }
            set { _E_NRJ = value; }
        }

        // getter setter
        public double ClassECo2
        {
            get { return _E_CO2; }
            set { _E_CO2 = value; }
        }

        // getter setter
        public double ClassFNrj
        {
            get { return _F_NRJ; }
            set { _F_NRJ = value; }
        }

        // getter setter
        public double ClassFCo2
        {
            get { return _F_CO2; }
            set { _F_CO2 = value; }
        }
        #endregion

    }

    class Liste_DPE_Etiquette_Seuils_altitude
    {
        /// <summary>
        /// Static, so one list is shared by every caller. The instance constructor does not touch
        /// it.
        /// </summary>
        static List<C_DPE_Etiquette_Seuils_altitude> _DPE_Etiquette_Seuils_altitude;

        #region privé 
        // Constructor.
        public Liste_DPE_Etiquette_Seuils_altitude()
        {

        }
        #endregion

        #region méthodes
        // Générer un nouvelle liste
        public static void Creer_DPE_Etiquette_Seuils_altitude()
        {
        }
        #endregion

        #region getter

        // getter setter
        public static List<C_DPE_Etiquette_Seuils_altitude> DPE_Etiquette_Seuils_altitude
        {
            // Calls Creer_DPE_Etiquette_Seuils_altitude only while the field is null, then returns
            // the field. Since that method assigns nothing, callers get null until the list is set
            // and must check for it.
            get
            {
                // Si la liste est bien vide
                if (_DPE_Etiquette_Seuils_altitude == null)
                {
                    // Générer une nouvelle
                    Creer_DPE_Etiquette_Seuils_altitude();
                }
                return _DPE_Etiquette_Seuils_altitude;
            }
            set
            {
                _DPE_Etiquette_Seuils_altitude = value;
            }
        }
        public static List<C_DPE_Etiquette_Seuils_altitude> DPE_Etiquette_Seuils_altitude_SansCreation
        {
            // Returns the field as is, without trying to create it, so null here means no list has
            // been set yet. Both setters write the same field.
            get
            {
                return _DPE_Etiquette_Seuils_altitude;
            }
            set
            {
                _DPE_Etiquette_Seuils_altitude = value;
            }
        }
        #endregion

    }
}
