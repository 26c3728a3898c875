using System;
using System.Drawing;
using AForge.Imaging;


// Classe utilisée par "GHT_Engine" afin de traiter les objets de type HoughLine
namespace Torlavo.Logiciel_Dessin
{
    /// <summary>
    /// class répliquant la classe "HoughLine" d'AForge qui est limitée en accés aux attributs
    /// directs "Private" mais aussi à la ligne d'origine sur laquelle est calculé l'angle des lignes
    /// Pour faciliter le transfert d'informations de position entre le moteur et le programme d'intégration
    /// il me convient de pouvoir ré-adapter les coordonnées par rapport aux référentiels cartésiens et origine en
    /// bas à gauche
    /// Note: La Classe "HoughLine" permet aussi d'accéder à sa classe de comparaison par défaut
    /// </summary>
    class HoughLine_Extended
    {
        /// <summary>
        /// A short, to match the type of the radius in AForge's HoughLine.
        /// </summary>
        private short _m_rho;
        /// <summary>
        /// Stored in radians for the trigonometry. Theta gives it back in degrees, so it can be
        /// compared with the angles the transform used.
        /// </summary>
        private double _m_angle_in_radians;
        private Point _m_ref_point;
        /// <summary>
        /// The end points are found by clipping the line to this size, so a wrong size moves both
        /// ends.
        /// </summary>
        private System.Drawing.Size _m_img_size;

        public HoughLine_Extended(HoughLine _p_hl, Point _p_ref_point, System.Drawing.Size _p_image_size) {}
        #region THETA (IN DEGREES)
        /// <summary>
        /// Renvoi l'angle de la ligne calculé sur l'abscisse du point d'origine
        /// Peut être comparé directement avec l'angle utilisé pour calculer les hough lines
        /// </summary>
        public double Theta
        {
            get
            {
                return 0;
            }
        }
        #endregion

        #region RADIUS
        /// <summary>
        /// Renvoi la distance calculée de la ligne rho par rapport au point d'origine
        /// </summary>
        public short Radius
        {
            get
            {
                return 0;
            }
        }
        #endregion

        #region REFERENCE_POINT
        /// <summary>
        /// Renvoi le point de référence actuel des calculs
        /// </summary>
        public Point Reference_Point
        {
            get
            {
                return this._m_ref_point;
            }
        }
        #endregion

        #region IMAGE SIZE
        /// <summary>
        /// Renvoi la taille de l'image sur laquelle est calculée la distance par rapport au point de référence
        /// </summary>
        public Size Image_Size
        {
            get
            {
                return this._m_img_size;
            }
        }
        #endregion

        #region POINTS DE LA LIGNE
        /// <summary>
        /// indexer sur le premier point d'une ligne HLextended
        /// </summary>
        /// <param name="_p_get_rectified"></param>
        /// <returns></returns>
        [System.Runtime.CompilerServices.IndexerName("FirtPoint")]
        public Point this[bool _p_get_rectified]
        {
            get
            {
                return Point.Empty;
            }
        }

        /// <summary>
        /// Méthode pour récupérer le second point de la ligne (point plus bas)
        /// </summary>
        /// <param name="_p_get_rectified"></param>
        /// <returns></returns>
        public Point get_SecondPoint(bool _p_get_rectified)
        {
            return Point.Empty;
        }
        #endregion

        #region GET_CARTESIAN_POINTS
        /// <summary>
        /// Calcul X Point 0 en coordonnée cartésiennes
        /// </summary>
        /// <returns></returns>
        private Int64 BaseCartesianPointX0()
        {
            return 0;
        }

        /// <summary>
        /// Calcul X Point 1 en coordonnées cartésiennes
        /// </summary>
        /// <returns></returns>
        private Int64 BaseCartesianPointX1()
        {
            return 0;
        }

        /// <summary>
        /// Calcul Y Point 0 en coordonnée cartésiennes
        /// </summary>
        /// <returns></returns>
        private Int64 BaseCartesianPointY0()
        {
            return 0;
        }

        /// <summary>
        /// Calcul Y Point 1 en coordonnées cartésiennes
        /// </summary>
        /// <returns></returns>
        private Int64 BaseCartesianPointY1()
        {
            return 0;
        }

        /// <summary>
        /// Renvoi le premier point de la ligne de detection en coordonnées cartésiennes
        /// </summary>
        public Point StartPoint
        {
            get
            {
                return (Point.Empty);

            }
        }

        /// <summary>
        /// Renvoi le second point de la ligne de détection en coordonnées cartesiennes
        /// </summary>
        public Point EndPoint
        {
            get
            {
                return (Point.Empty);
            }
        }

        /// <summary>
        /// The rectified version of StartPoint, expressed in the frame with its origin at the
        /// bottom left that the class summary describes.
        /// </summary>
        public Point StartPoint_Rectified
        {
            get
            {
                return (Point.Empty);
            }
        }

        public Point EndPoint_Rectified
        {
            get
            {
                return Point.Empty;
            }
        }
        #endregion

        #region FONCTIONS_UTILITAIRES
        /// <summary>
        /// Used to reject end points that fall outside the image bounds.
        /// </summary>
        private bool Is_Point_OutsideImageArea(Point pt)
        {
            bool ret_val = true;

            return ret_val;
        }

        private Point Get_Point_Rectified_Coordinates(bool _p_rectify_first_point)
        {
            System.Drawing.Point ret_pt = new System.Drawing.Point();

            return ret_pt;

        }

        #endregion
    }
}
