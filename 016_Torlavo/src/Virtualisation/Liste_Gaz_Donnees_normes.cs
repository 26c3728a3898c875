/*
 * Holds the gas standard's control points as one process-wide C_Norme_PT array, built on first
 * read of Gaz_Donnees_normes. That getter swallows build exceptions and returns the field as it
 * stands, possibly null. Gaz_Donnees_normes_SansCreation reads and writes the same field without
 * building.
 */
namespace Torlavo.Virtualisation
{
    using System;
    using System.Windows.Forms;

    public class Liste_Gaz_Donnees_normes    {
        public static int Nb_Pt_Controles;
        private static TypeNorme _Type_Norme;
        private static C_Norme_PT[] _Gaz_Donnees_normes;

        static Liste_Gaz_Donnees_normes()
        {
            // Set to 20000 here; this counter is separate from the electricity class's own
            // Nb_Pt_Controles.
            Nb_Pt_Controles = 20000;
            _Type_Norme = TypeNorme.Norme_2013;
        }

        public static C_Norme_PT[] Gaz_Donnees_normes
        {
            get
            {
                try
                {
                    if (_Gaz_Donnees_normes == null)
                    {
                        Creer_Liste_Gaz_Donnees_normes();
                    }
                }
                catch (Exception exception1)
                {
                    exception1.ToString();
                }
                return _Gaz_Donnees_normes;
            }
            set {
                _Gaz_Donnees_normes = value;
            }
        }

        public static C_Norme_PT[] Gaz_Donnees_normes_SansCreation
        {
            get
            {
                return _Gaz_Donnees_normes;
            }
            set {
                _Gaz_Donnees_normes = value;
            }
        }

/// <summary>
/// The values do not follow declaration order. Norme_2013 is 0 and so is the default, and casting 2
/// gives Norme_2022, not Norme_2010.
/// </summary>
public enum TypeNorme
        {
            Norme_2022 = 2,
            Norme_2013 = 0,
            Norme_2010 = 1
        }

        public static void Type_Norme_Definir_2022()
        {
        }

        public static void Type_Norme_Definir_2013()
        {
        }

        public static void Type_Norme_Definir_2010()
        {
        }

        public static void Creer_Liste_Gaz_Donnees_normes()
        {
        }
    }
}
