using AForge.Imaging;
using AForge.Imaging.Filters;
using System.Collections.Generic;
using System.Drawing;

namespace Torlavo.Logiciel_Dessin
{
    /// <summary>
    /// Classe dédiée à la détection des lignes en grille des images des lignes des déclarations
    /// Le fonctionnement est basé sur le principe d'une table R de type "Generalized Hugh Transform"
    /// base sur les techniques utilisées dans la librairie AForge
    /// </summary>
    class GHT_Engine
    {


        #region VARIABLES MEMBRES
        /// <summary>
        /// Size of the image being processed, stored so that detected lines can be mapped back into
        /// that image's frame.
        /// </summary>
        private Size _m_image_size;
        private List<Guide_Line> m_horiz_lines;
        private List<Guide_Line> m_vertical_lines;
        #endregion

        #region METHODES REGROUPEES - POINT D'ENTREE
        /// <summary>
        /// Retourne une liste de listes de points qui représentent les listes de lignes extraites de l'image
        /// </summary>
        /// <param name="_pic_image"></param>
        /// <param name="NP_Aligner_sur_grille"></param>
        /// <param name="_Sensibilite"></param>
        /// <param name="_ValeurZoom"></param>
        /// <param name="_Point_Origine_Plan"></param>
        /// <returns></returns>
        public List<List<Point>> Get_Lines(System.Drawing.Image _pic_image, bool NP_Aligner_sur_grille, int _Sensibilite, double _ValeurZoom, int _Point_Origine_Plan)
        {
            return null;
        }
        #endregion

        #region TRAITEMENT DE L'IMAGE
        private Bitmap SetUp_Bitmap_GreyScaleVersion(Bitmap init_Bmp)
        {
            return null;
        }

        /// <summary>
        /// Takes the image size as well as the lines, because a Hough line (angle and distance) has
        /// no ends until it is clipped to the image bounds.
        /// </summary>
        private List<Guide_Line> Get_Detected_HorizontalLines(HoughLine[] _hl_list, Size _img_size)
        {
            return null;
        }

        private HoughLine[] Apply_TransForm(Bitmap _p_8bpp_BitMap)
        {
            return null;
        }

        private List<List<Point>> GetLines_From_GHT_RTable(HoughLine[] _hl_list, System.Drawing.Image _pic_img, string _p_WorkFolder = "", string _procID = "")
        {
            return null;
        }
        #endregion


        #region AUTO ROTATION DES LIGNES D'IMPORT (SI VER. PORTRAIT)
        /// <summary>
        /// Used for portrait imports, so that their lines are turned to the same orientation as
        /// landscape ones before they are returned.
        /// </summary>
        private List<Guide_Line> Rotate_Lines_90_degrees_Clockwise(List<Guide_Line> _p_lines)
        {
            return null;
        }

        /// <summary>
        /// Orders guide lines by the X of their start point, for sorting lines across the page.
        /// </summary>
        private class Start_Point_X_Value_Comparer : IComparer<Guide_Line>
        {
            public int Compare(Guide_Line x, Guide_Line y)
            {
                return 0;
            }
        }
        /// <summary>
        /// Orders guide lines by the Y of their start point, for sorting lines down the page.
        /// </summary>
        private class Start_Point_Y_Value_Comparer : IComparer<Guide_Line>
        {
            public int Compare(Guide_Line x, Guide_Line y)
            {
                return 0;
            }
        }
        #endregion
    }
}
