using System;
using System.Windows.Forms;
using System.Drawing;

namespace Torlavo.Logiciel_Dessin
{
    class C_Rulers
    {
        private PictureBox __Picturebox_regle;

        private PictureBox _Picturebox_regle
        {
            get { return __Picturebox_regle; }
            set { __Picturebox_regle = value; }
        }
        /// <summary>
        /// Couleur de fond du panel
        /// </summary>
        private Color _Couleurpanel;
        /// <summary>
        /// Couleur de fond de la règle
        /// </summary>
        private Color _couleurRegle;
        /// <summary>
        /// Couleur du cadre et graduation de la règle
        /// </summary>
        private Color _curseur;
        /// <summary>
        /// Couleur du texte de la règle
        /// </summary>
        private Brush _Encre_regle;
        /// <summary>
        /// Indique si la règle est horizontale ou pas
        /// </summary>
        private bool _Horizontal;
        /// <summary>
        /// Indique si la règle est à gauche ou à droite
        /// </summary>
        private bool _Gauche_ou_Haut;
        /// <summary>
        /// Image en mémoire des règles
        /// </summary>
        private Bitmap m_BufferBitmap_regle = null;
        /// <summary>
        /// Graphics en mémoire de la règle
        /// </summary>
        private Graphics m_BufferGraphics_regle = null;
        /// <summary>
        /// Paramètres de la sketch
        /// </summary>
        private C_Sketch_Properties _C_Sketch_Properties;


        /// <summary>
        /// COnstructeur
        /// </summary>
        /// <param name="__Dimensions_regle">Dimension de la règle</param>
        /// <param name="__Horizontal">Indique si la règle est horizontale</param>
        /// <param name="__Gauche_ou_Haut">Indique si la règle est à gauche ou en haut</param>
        /// <param name="__CouleurRegle">Couleur de la règle</param>
        /// <param name="__Encre_regle">Encre pour le texte de la règle</param>
        /// <param name="__Curseur">Couleur du curseur</param>
        /// <param name="__C_Sketch_Properties">Paramètres de la sketch</param>
        public C_Rulers(Size __Dimensions_regle, bool __Horizontal, bool __Gauche_ou_Haut, Color __CouleurRegle, Color __Encre_regle, Color __Curseur,ref C_Sketch_Properties __C_Sketch_Properties)
        {
            _Horizontal = __Horizontal;
            _curseur = __Curseur;
            _Picturebox_regle = new PictureBox();
            _Picturebox_regle.ClientSize = __Dimensions_regle;
            _Gauche_ou_Haut =__Gauche_ou_Haut;
            _couleurRegle = __CouleurRegle;
            // The text colour is kept as a brush because the tick pen is built from it.
            _Encre_regle =new SolidBrush( __Encre_regle);
            _C_Sketch_Properties = __C_Sketch_Properties;
        }

        /// <summary>
        /// _Picturebox_regle largeur.
        /// </summary>
        public int Width_regle
        {
            get { return _Picturebox_regle.Width; }

            set { _Picturebox_regle.Width = value; }
        }
        /// <summary>
        /// _Picturebox_regle hauteur
        /// </summary>
        public int Height_regle
        {
            get { return _Picturebox_regle.Height; }

            set { _Picturebox_regle.Height = value; }
        }

        /// <summary>
        /// Position de il _Picturebox_regle
        /// </summary>
        public int Top_regle
        {
            get { return _Picturebox_regle.Top; }

            set { _Picturebox_regle.Top = value; }
        }


        /// <summary>
        /// position de _Picturebox_regle
        /// </summary>
        public int Left_regle
        {
            get { return _Picturebox_regle.Left; }

            set { _Picturebox_regle.Left = value; }
        }



        /// <summary>
        /// Dessine la règle
        /// </summary>
        /// <returns>_Picturebox_regle de la règle</returns>
        public PictureBox Dessiner_regles()
        {
            // Efface le containeur
            if (m_BufferGraphics_regle != null)
            {
                // This clears the previous buffer, which is then replaced below.
                m_BufferGraphics_regle.Clear(_couleurRegle);
            }

            // Créer le bitmap avec la dimension
            m_BufferBitmap_regle = new Bitmap( _Picturebox_regle.Width  , _Picturebox_regle.Height, System.Drawing.Imaging.PixelFormat.Format24bppRgb);

            // The Graphics is rebuilt on every redraw, so every drawing call after this targets
            // the newest bitmap.
            m_BufferGraphics_regle = Graphics.FromImage(m_BufferBitmap_regle);
            m_BufferGraphics_regle.SmoothingMode = System.Drawing.Drawing2D.SmoothingMode.AntiAlias;
            m_BufferGraphics_regle.Clear(_couleurRegle);
            if (_Horizontal == true)
            {
                // The cast to bool has no effect; _Gauche_ou_Haut is already a bool.
                return DrawHorizontalRegle_unite((bool)_Gauche_ou_Haut);
            }
            else
            {
                return DrawVerticalRegle_unite((bool)_Gauche_ou_Haut);
            }

        }

        /// <summary>
        /// Dessine la règle horizontale
        /// </summary>
        /// <param name="haut">Si la règle doit être positionnée en haut = TRUE / FALSE sinon en bas</param>
        /// <returns>_Picturebox_regle de la règle</returns>
        private PictureBox DrawHorizontalRegle_unite(bool haut)
        {
            // Any exception raised while drawing is swallowed, so the picture box is still
            // returned with whatever was drawn before the failure.
            try
            {
                // largeur des règles
                float LargeurRegle = _Picturebox_regle.Width - 1;

                // Hauteur des traits en pixels
                float hauteurGras = haut == true ? _Picturebox_regle.Height * 0.5f : _Picturebox_regle.Height * 0.8f;
                float hauteurFin = haut == true ? _Picturebox_regle.Height * 0.25F : _Picturebox_regle.Height * 0.5f;

                // Déclaration du traceur
                Pen MonTraceur;


                // Only the top ruler gets ticks; when haut is false the bitmap keeps its initial
                // content.
                if (haut == true)
                {
                    // Paramètre tracé
                    MonTraceur = new Pen(_Encre_regle, 1);
                    MonTraceur.SetLineCap(System.Drawing.Drawing2D.LineCap.Flat, System.Drawing.Drawing2D.LineCap.ArrowAnchor, System.Drawing.Drawing2D.DashCap.Flat);

                    // Affichage des traits longs tous les 5 mètres
                    double pas_gros = _C_Sketch_Properties.Conversion_x(5000);
                    // If Conversion_x returns zero or a negative step, this loop never ends; a
                    // step wider than the ruler draws nothing.
                    for (double i = pas_gros; i <= LargeurRegle; i += pas_gros)
                    {
                        // Draws from y = LargeurRegle - hauteurGras down to y = hauteurGras, so
                        // the tick length depends on the ruler width as well as its height; the
                        // arrow cap sits at the hauteurGras end.
                        m_BufferGraphics_regle.DrawLine(MonTraceur, (float)i, LargeurRegle - hauteurGras, (float)i, hauteurGras);
                    }


                    // Affichage des traits longs tous les mètres
                    double pas = _C_Sketch_Properties.Conversion_x(1000);
                    // The metre loop starts at pas, so the 5 m positions are drawn again here.
                    for (double i = pas; i <= LargeurRegle; i += pas)
                    {
                        m_BufferGraphics_regle.DrawLine(MonTraceur, (float)i, LargeurRegle - hauteurGras, (float)i, hauteurGras);
                    }


                    // Affichage des traits courts tous les 10 centimètres
                    pas = _C_Sketch_Properties.Conversion_x(100);
                    // The 10 cm ticks start at pas and are also drawn over every metre and 5 m
                    // position, with the shorter hauteurFin length.
                    for (double i = pas; i <= LargeurRegle; i += pas)
                    {
                        m_BufferGraphics_regle.DrawLine(MonTraceur, (float)i, LargeurRegle - hauteurFin, (float)i, hauteurFin);
                    }
                }
            }
            catch (Exception)
            {

            }
            return _Picturebox_regle;
        }


        /// <summary>
        /// Dessine la règle verticale
        /// </summary>
        /// <param name="gauche">Si la règle doit être positionnée à gauche = TRUE / FALSE sinon à droite</param>
        /// <returns>Picturebox de la règle</returns>
        private PictureBox DrawVerticalRegle_unite(bool gauche)
        {
            // The vertical ruler is returned without any graduations drawn.
            return _Picturebox_regle;
        }



        /// <summary>
        /// Masquer les règles
        /// </summary>
        public void Masquer()
        {
            // regardonss si la position et 10000
            if (Top_regle == 10000)
            {
                Top_regle = 0;
            }
            else
            {
                Top_regle = 10000;
            }
        }


        /// <summary>
        /// Affiche les règles
        /// </summary>
        public PictureBox Afficher(Color _couleur_Fond_regle, Color _Couleur_Graduation_Regles, Color _Couleur_curseur_Regles)
        {
            _couleurRegle = _couleur_Fond_regle;
            // The graduation colour argument replaces the text brush used for the ticks.
            _Encre_regle = new SolidBrush(_Couleur_Graduation_Regles);
            _curseur = _Couleur_curseur_Regles;
            Dessiner_regles();
            // The handler is attached on every call, so calling Afficher n times runs the Paint
            // handler n times per paint.
            _Picturebox_regle.Paint += _Picturebox_regle_Paint;
            return _Picturebox_regle;
        }

        private void _Picturebox_regle_Paint(object sender, PaintEventArgs e)
        {
            // The image is swapped only when a new buffer exists. The old image is disposed first,
            // so the picture box never keeps a reference to a disposed bitmap.
            if (_Picturebox_regle.Image != m_BufferBitmap_regle)
            {
                if (_Picturebox_regle.Image != null)
                {
                    _Picturebox_regle.Image.Dispose();
                }
                _Picturebox_regle.Image = m_BufferBitmap_regle;
            }
        }
    }
}
