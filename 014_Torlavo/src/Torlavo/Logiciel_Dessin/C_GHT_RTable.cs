using System.Collections.Generic;
using System.Drawing;
using System.Drawing.Imaging;
using AForge.Imaging;

namespace Torlavo.Logiciel_Dessin
{
    /// <summary>
    /// Objet représentant le résumé des lignes du plan
    /// </summary>
    class C_GHT_RTable
    {
        /// <summary>
        /// Keyed by angle. A SortedList keeps its keys in ascending order and rejects a duplicate
        /// key with an ArgumentException, so each angle maps to one Ro_Theta_List that gathers
        /// every line at that angle.
        /// </summary>
        private SortedList<double, Ro_Theta_List> _m_rTable;
        /// <summary>
        /// Origin that rho and theta are measured from. Each HoughLine_Extended receives a copy of
        /// it.
        /// </summary>
        private Point _m_ref_point;
        private Size _m_image_size;
        /// <summary>
        /// System.Drawing.Point does not implement IComparable, so a SortedList keyed by Point
        /// cannot order its keys without this comparer.
        /// </summary>
        private PointComparer _m_ptComparer;
        private List<HoughLine_Extended> _m_horiz_lines;
        private string m_best_Left_points;
        private string m_best_Right_points;

        public C_GHT_RTable() {}

        /// <summary>
        /// The image size is set only here, since ImageSize has no setter.
        /// </summary>
        public C_GHT_RTable(Size _p_img_size) {}

        #region REFERENCE_POINT / SIZE
        /// <summary>
        /// The setter accepts any point with no range check. Lines that are already built keep the
        /// reference point they were given.
        /// </summary>
        public Point ReferencePoint
        {
            get { return this._m_ref_point; }
            set { this._m_ref_point = value; }
        }
        public Size ImageSize
        {
            get { return this._m_image_size; }
        }
        #endregion

        #region ADD_HOUGH_LINE

        public void Add_HoughLine(HoughLine _p_hl)
        {

        }
        #endregion


        #region GET_HOUGH_LINES / CARTESIANPOSITION BY ANGLE
        public List<List<Point>> GetHoughLinesCartesianVersionForAngle(double _p_angle, bool _p_use_rectified_values = false)
        {
            return null;
        }

        public IList<double> GetAngles()
        {
            return null;
        }
        #endregion

        #region GET_LINES (APPLIED_ON_RO_THETA_TABLE)
        /// <summary>
        /// Retourne la liste des lignes horizontales déterminées à partir du transformée de Radon (GHT Transform)
        /// </summary>
        public List<HoughLine_Extended> Get_Horiz_Lines
        {
            get
            {
                return null;
            }
        }

        /// <summary>
        /// Renvoi le nombre de lignes horizontales
        /// </summary>
        public int Get_Horiz_Lines_Count
        {
            get
            {
                return 0;
            }
        }
        /// <summary>
        /// Retourne la liste des lignes horizontales (objet Guide_Line)
        /// </summary>
        /// <returns></returns>
        public List<Guide_Line> Get_Horiz_Guidelines()
        {
            return null;
        }
        /// <summary>
        /// Retourne la liste des lignes extraites du Rtable sous forme d'objets "HoughLine_Extended"
        /// dont chaque volet X ou Y a été remis en coordonnées cartésiennes
        /// </summary>
        /// <param name="_p_b_get_Angles_from_0_90"></param>
        /// <param name="_p_use_rectified_points"></param>
        /// <returns></returns>
        public List<HoughLine_Extended> Get_Lines(bool _p_b_get_Angles_from_0_90, bool _p_use_rectified_points = true)
        {
            return null;
        }


        /// <summary>
        /// Takes two lines, each given by two points (A-B and C-D), and returns their crossing as a
        /// node of the plan.
        /// </summary>
        public Point getnode(Point A, Point B, Point C, Point D)
        {
            Point ret_pt = Point.Empty;

            return ret_pt;
        }

        /// <summary>
        /// Renvoi l'index de l'angle suivant dans la liste
        /// </summary>
        /// <param name="_p_list"></param>
        /// <param name="_p_i_Current_Index"></param>
        /// <returns></returns>
        private static int Get_Next_Angle_Index(List<HoughLine_Extended> _p_list, int _p_i_Current_Index)
        {
            int ret_val = 0;


            return ret_val;
        }
        #endregion


        #region GET_LINES (APPLIED_ON_RO_THETA_TABLE) V1
        /// <summary>
        /// Retourne la liste des listes de points des lignes du plan
        /// </summary>
        /// <returns></returns>
        public List<List<Point>> GetPlanLines()
        {
            return null;
        }
        #endregion

        #region DUMP
        public void DumpTable(string _path_file)
        {
        }
        #endregion

        #region COMPARE_POINT_CLASS
        /// <summary>
        /// Required by the SortedList&lt;Point, PointWithScore&gt; that Process_list receives,
        /// because Point has no default ordering.
        /// </summary>
        class PointComparer : IComparer<Point>
        {
            public int Compare(Point x, Point y)
            {
                return 0;
            }
        }
        #endregion

        #region POINT_WITH_SCORE
        /// <summary>
        /// Class équipée d'un Score.
        /// Sert à traiter les points en fonction de leur apparition dans les premières boucles de programme de génération de la liste de points possibles
        /// </summary>
        class PointWithScore
        {
            /// <summary>
            /// Candidate crossing point together with the number of times it was found.
            /// </summary>
            private Point _m_point;
            private int _score;
            private int _distance_with_prev;
            private int _distance_with_first;

            public static int Compare(Point p1, Point p2)
            {
                return 0;
            }
            public PointWithScore(Point _pt) {}
            public override string ToString()
            {
                return null;
            }
            public Point Pt
            {
                get
                {
                    return this._m_point;
                }
            }

            public void IncrementScore()
            {
            }
            public int Score
            {
                get
                {
                    return this._score;
                }
            }
        }
        #endregion

        #region CREATE_POINTS_STARTING_FROM_KEY_SCORE_LIST
        /// <summary>
        /// Classe interne utilisée pour trouver les points dans la liste des points avec les scores les plus élevés
        /// </summary>
        private class IntersectionPointsContext
        {
            /// <summary>
            /// The highest score seen so far. Points are kept or dropped by comparing their score
            /// with it.
            /// </summary>
            private int m_HighestScore;
            private PointScoreComparer _m_valueComparer;
            private List<PointWithScore> m_pointsWithScores;
            public IntersectionPointsContext() {}

            public override string ToString()
            {
                return null;
            }

            /// <summary>
            /// Comparateur de valeur de score
            /// </summary>
            private class PointScoreComparer : IComparer<PointWithScore>
            {
                public int Compare(PointWithScore x, PointWithScore y)
                {
                    return 0;
                }
            }

            /// <summary>
            /// Traite la liste des points avec leurs scores
            /// </summary>
            /// <param name="_p_list"></param>
            /// <param name="_p_minimum_delta"></param>
            /// <param name="_p_force_points_count_on_score"></param>
            /// <returns></returns>
            public List<Point> Process_list(SortedList<Point, PointWithScore> _p_list, int _p_minimum_delta, int _p_force_points_count_on_score = 0)
            {
                return null;
            }
        }
        #endregion
    }

}
