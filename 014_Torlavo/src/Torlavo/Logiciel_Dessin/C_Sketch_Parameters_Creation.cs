using System;
using System.Drawing;

namespace Torlavo.Logiciel_Dessin
{
    /// <summary>
    /// Cette classe regroupe les paramètres d'un plan de dessin créé par l'utilsateur.
    /// </summary>
    internal class C_Sketch_Parameters_Creation
    {
        /// <summary>
        /// Dimension horizontale du plan sur l'écran en pixel
        /// </summary>
        int _DimensionH;

        /// <summary>
        /// The width of the plan on screen, in pixels, as opposed to the real-world size in
        /// ResolutionH.
        /// </summary>
        public int DimensionH
        {
            get { return _DimensionH; }
            set { _DimensionH = value; }
        }

        /// <summary>
        /// Dimension verticale du plan sur l'écran en pixel
        /// </summary>
        int _DimensionV;

        public int DimensionV
        {
            get { return _DimensionV; }
            set { _DimensionV = value; }
        }

        /// <summary>
        /// Dimension horizontale du plan en mètre
        /// </summary>
        int _ResolutionH;

        /// <summary>
        /// Despite its name, this holds the horizontal real-world size of the plan in metres,
        /// stored as a whole number, so fractional metres are lost.
        /// </summary>
        public int ResolutionH
        {
            get { return _ResolutionH; }
            set { _ResolutionH = value; }
        }


        /// <summary>
        /// Dimension verticale du plan en mètre
        /// </summary>
        int _ResolutionV;

        /// <summary>
        /// The vertical real-world size in metres, also stored as a whole number.
        /// </summary>
        public int ResolutionV
        {
            get { return _ResolutionV; }
            set { _ResolutionV = value; }
        }

        Color _CouleurFond;

        /// <summary>
        /// The background colour of the plan.
        /// </summary>
        public Color CouleurFond
        {
            get { return _CouleurFond; }
            set { _CouleurFond = value; }
        }

        /// <summary>
        /// Unité de mesure utilisée dans ce plan
        /// </summary>
        String _Unite;
        /// <summary>
        /// Unité de mesure utilisée dans ce plan
        /// </summary>
        public String Unite
        {
            get { return _Unite; }
            set { _Unite = value; }
        }

        /// <summary>
        /// Nom donné par l'utilisateur pour ce plan 
        /// </summary>
        String _Titre;
        /// <summary>
        /// Nom donné par l'utilisateur pour ce plan 
        /// </summary>
        public String Titre
        {
            get { return _Titre; }
            set { _Titre = value; }
        }

        /// <summary>
        /// rapport entre les échelles des longueurs réeckk et l'échelle visualisée. (le ratio)
        /// </summary>
        double _Echelle;
        /// <summary>
        /// rapport entre les échelles des longueurs réeckk et l'échelle visualisée. (le ratio)
        /// </summary>
        public double Echelle
        {
            // The ratio between real lengths and displayed lengths. It is not validated, so zero
            // would make any division by this scale invalid.
            get { return _Echelle; }
            set { _Echelle = value; }
        }
    }
}
