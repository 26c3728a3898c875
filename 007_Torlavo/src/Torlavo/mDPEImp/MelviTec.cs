/*
 * Stores per-class numbers. C_DPE_Etiquette_Seuils records a reference surface plus an energy and
 * a CO2 value for each class A to F, and Liste_DPE_Etiquette_Seuils holds a single static list of
 * those records. It has the same shape as the altitude pair but keeps its own static field, so
 * setting one list never changes the other. Its creating getter returns null until a setter
 * assigns a list, because Creer_DPE_Etiquette_Seuils has an empty body.
 */
using System.Collections.Generic;

namespace Torlavo.mDPEImp
{
    /// <summary>
    /// Plain property bag: each getter and setter maps one-to-one to a field, with no checks and no
    /// default beyond 0.
    /// </summary>
    class C_DPE_Etiquette_Seuils
    {


        double _Surface_Ref;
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
        public C_DPE_Etiquette_Seuils()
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

    class Liste_DPE_Etiquette_Seuils
    {

        /// <summary>
        /// One list for the whole process, shared through the static properties below; instances of
        /// this class hold no state.
        /// </summary>
        static List<C_DPE_Etiquette_Seuils> _DPE_Etiquette_Seuils;

        #region privé 
        // Constructor.
        public Liste_DPE_Etiquette_Seuils()
        {

        }
        #endregion

        #region méthodes
        // Générer un nouvelle liste
        public static void Creer_DPE_Etiquette_Seuils()
        {
        }
        #endregion

        #region getter

        // getter setter
        public static List<C_DPE_Etiquette_Seuils> DPE_Etiquette_Seuils
        {
            // Invokes Creer_DPE_Etiquette_Seuils only when the field is null. That call leaves the
            // field unchanged, so the result stays null until DPE_Etiquette_Seuils or
            // DPE_Etiquette_Seuils_SansCreation is assigned.
            get
            {
                // Si la liste est bien vide
                if (_DPE_Etiquette_Seuils == null)
                {
                    // Générer une nouvelle
                    Creer_DPE_Etiquette_Seuils();
                }
                return _DPE_Etiquette_Seuils;
            }
            set
            {
                _DPE_Etiquette_Seuils = value;
            }
        }
        public static List<C_DPE_Etiquette_Seuils> DPE_Etiquette_Seuils_SansCreation
        {
            // Reads the field without the creation attempt, letting callers test whether a list
            // has been set.
            get
            {
                return _DPE_Etiquette_Seuils;
            }
            set
            {
                _DPE_Etiquette_Seuils = value;
            }
        }
        #endregion

    }
}
