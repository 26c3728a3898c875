/*
 * Describes fields as five strings and reorders lists of them so that fields in the custom
 * category come first. Trier_Champs splits the list into custom and other fields using
 * case-insensitive comparisons, joins the two groups in that order and hands the new list back
 * through its ref parameter. A static holder keeps one shared list of fields, which stays null
 * until Creer_C_Champs_Publipostage runs.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using DG3VTest;
using DGE.Comp_Physique;
using Microsoft.VisualBasic;

namespace Torlavo.Virtualisation
{
    public class C_Champs_Publipostage
    {
        private string _Categories;
        private string _Titres;
        private string _Champs_TORLAVO;
        private string _Champs_TORLAVO_FR;
        private string _Tableau_TORLAVO;
        public string Categories
        {
            get
            {
                return _Categories;
            }

            set
            {
                _Categories = value;
            }
        }

        public string Titres
        {
            get
            {
                return _Titres;
            }

            set
            {
                _Titres = value;
            }
        }

        public string Champs_TORLAVO
        {
            get
            {
                return _Champs_TORLAVO;
            }

            set
            {
                _Champs_TORLAVO = value;
            }
        }

        public string Champs_TORLAVO_FR
        {
            get
            {
                return _Champs_TORLAVO_FR;
            }

            set
            {
                _Champs_TORLAVO_FR = value;
            }
        }

        public string Tableau_TORLAVO
        {
            get
            {
                return _Tableau_TORLAVO;
            }

            set
            {
                _Tableau_TORLAVO = value;
            }
        }

        /// <summary>
        /// The caller's variable ends up pointing to a new list, and the list passed in is left
        /// unchanged. Every Categories value must be non-null, because ToUpper is called on each.
        /// Example: categories [A, Personnalisés, B, PERSONNALISÉS] come back as [Personnalisés,
        /// PERSONNALISÉS, A, B], with each group keeping its original relative order.
        /// </summary>
        static public void Trier_Champs(ref List<C_Champs_Publipostage> _liste)
        {
            int i = 0;
            // The loop condition is false, so the body runs exactly once.
            do
            {
                // The position of the custom category in the current list is looked up; a single
                // pass already gives the final order.
                i = DGR_Comp.Renvoi_index_element_dans_liste("Personnalisés", false, _liste.Select(x => x.Categories).ToList());
                // Where keeps the source order, so the non-custom fields stay in the order they
                // already had.
                List<C_Champs_Publipostage> liste_base = _liste.Where(x => x.Categories.ToUpper() != "Personnalisés".ToUpper()).ToList();
                List<C_Champs_Publipostage> liste_achanger = _liste.Where(x => x.Categories.ToUpper() == "Personnalisés".ToUpper()).ToList();
                List<C_Champs_Publipostage> liste_finale = new List<C_Champs_Publipostage>();

                foreach (C_Champs_Publipostage item in liste_achanger)
                {
                    liste_finale.Add(item);
                }

                foreach (C_Champs_Publipostage item in liste_base)
                {
                    liste_finale.Add(item);
                }

                // Assigning the ref parameter is how the result is returned; without ref, the
                // caller would keep the unsorted list.
                _liste = liste_finale;
            } while (false);
        }
    }
    public class Liste_C_Champs_Publipostage
    {
        static private List<C_Champs_Publipostage> _Champs_Publipostage;

        public Liste_C_Champs_Publipostage()
        {
        }

        /// <summary>
        /// Goes through the Champs_Publipostage setter, replacing any earlier list with an empty
        /// one.
        /// </summary>
        static public void Creer_C_Champs_Publipostage()
        {
            Champs_Publipostage = new List<C_Champs_Publipostage>();

        }

        static public List<C_Champs_Publipostage> Champs_Publipostage
        {
            get
            {
                return _Champs_Publipostage;
            }

            set
            {
                _Champs_Publipostage = value;
            }
        }
    }
}
