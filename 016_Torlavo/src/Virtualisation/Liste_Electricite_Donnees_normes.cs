/*
 * Keeps the electricity standard's control points and decrees as two process-wide C_Norme_PT
 * arrays that are built on first read. Electricite_Donnees_normes and Electricite_Donnees_arretes
 * call their Creer_ method when the backing array is null, swallow any exception it throws, and
 * return whatever the field then holds, which can still be null. The _SansCreation twins read and
 * write the same fields without building anything. The static constructor sets Nb_Pt_Controles and
 * selects Norme_2015 as the starting standard.
 */
namespace Torlavo.Virtualisation
{
    using System;
    using System.Windows.Forms;

    public class Liste_Electricite_Donnees_normes    {
        /// <summary>
        /// Set to 9010 by the static constructor; it is public and static, so any code can change
        /// it for the whole process.
        /// </summary>
        public static int Nb_Pt_Controles;
        private static TypeNorme _Type_Norme;
        private static C_Norme_PT[] _Electricite_Donnees_normes;
        private static C_Norme_PT[] _Electricite_Donnees_arretes;

        static Liste_Electricite_Donnees_normes()
        {
            Nb_Pt_Controles = 9010;
            _Type_Norme = TypeNorme.Norme_2015;
        }

        public static string filter_libelle_anomalies(string _libelle_anomalies)
        {
            return null;
        }

        public static string Correction_index_arrete(string _index_ref_arrete)
        {
            return null;
        }

public static C_Norme_PT[] Electricite_Donnees_normes
        {
            get
            {
                // Exceptions from the build are caught and dropped, so a failed build never
                // surfaces as an exception, only as whatever the field holds afterwards, possibly
                // null.
                try
                {
                    if (_Electricite_Donnees_normes == null)
                    {
                        Creer_Liste_Electricite_Donnees_normes();
                    }
                }
                catch (Exception exception1)
                {
                    exception1.ToString();
                }
                return _Electricite_Donnees_normes;
            }
            // Assigning null here makes the next read try to build again.
            set {
                _Electricite_Donnees_normes = value;
            }
        }

        /// <summary>
        /// Shares _Electricite_Donnees_normes with the creating property, so a value set here is
        /// what Electricite_Donnees_normes returns, and a read here before any build returns null.
        /// </summary>
        public static C_Norme_PT[] Electricite_Donnees_normes_SansCreation
        {
            get {

                return _Electricite_Donnees_normes;
            }
            set {
                _Electricite_Donnees_normes = value;
            }
        }

        public static C_Norme_PT[] Electricite_Donnees_arretes
        {
            get
            {
                try
                {
                    if (_Electricite_Donnees_arretes == null)
                    {
                        Creer_Liste_Electricite_Donnees_arretes();
                    }
                }
                catch (Exception exception1)
                {
                    exception1.ToString();
                }
                return _Electricite_Donnees_arretes;
            }
            set {
                _Electricite_Donnees_arretes = value;
            }
        }

        public static C_Norme_PT[] Electricite_Donnees_arretes_SansCreation
        {
            get {
                return _Electricite_Donnees_arretes;
                }
            set {
                _Electricite_Donnees_arretes = value;
            }
        }

/// <summary>
/// A nested type: Liste_Electricite_Donnees_normes.TypeNorme is separate from the gas class's
/// TypeNorme. Norme_2015 is 0, the enum's default value.
/// </summary>
public enum TypeNorme
        {
            Norme_2015 = 0,
            Norme_2015_Imm = 1,
            Norme_2011 = 2
        }

        public static void Type_Norme_Definir_2015()
        {
        }

        public static void Type_Norme_Definir_2015_Immeuble()
        {
        }

        public static void Type_Norme_Definir_2011()
        {
        }

        public static string Donnees_norme_elec_libelle_anomalie(string numero_article)
        {
            return null;
        }

        public static string Donnees_norme_elec_libelle_categorie(string _typeCategorie)
        {
            return null;
        }

        public static void Creer_Liste_Electricite_Donnees_normes()
        {
        }

        public static void Creer_Liste_Electricite_Donnees_arretes()
        {
        }
    }
}
