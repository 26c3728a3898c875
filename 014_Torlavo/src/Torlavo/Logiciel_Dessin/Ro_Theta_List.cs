using System.Collections.Generic;
using System.Collections.ObjectModel;
using AForge.Imaging;

namespace Torlavo.Logiciel_Dessin
{
    /// <summary>
    /// Sous-Classe dérivée de SortedList pour l'utilisation de l'accessibilité des points par r
    /// </summary>
    class Ro_Theta_List
    {
        /// <summary>
        /// Lines that share one angle in the R-table, added with Add_Line.
        /// </summary>
        private List<HoughLine_Extended> _m_list;
        /// <summary>
        /// A ReadOnlyCollection wraps its source list and does not copy it. Callers can read the
        /// lines but cannot add or remove any.
        /// </summary>
        private ReadOnlyCollection<HoughLine_Extended> _rdnly_list;

        public Ro_Theta_List()
        {
            _m_list = new List<HoughLine_Extended>();
            _rdnly_list = new ReadOnlyCollection<HoughLine_Extended>(_m_list);
        }
        /// <summary>
        /// Ajoute un HoughLine dans la liste
        /// </summary>
        /// <param name="_p_hl"></param>
        public void Add_Line(HoughLine_Extended _p_hl)
        {
        }

        /// <summary>
        /// Retourne le nombre de lignes dans la liste
        /// </summary>
        public int ListCount
        {
            get
            {
                return 0;
            }
        }

        /// <summary>
        /// Retourne la liste des HoughLines en tant que ReadOnlyCollection
        /// </summary>
        public ReadOnlyCollection<HoughLine_Extended> HL_List
        {
            get
            {
                return _rdnly_list;
            }
        }
    }
}
