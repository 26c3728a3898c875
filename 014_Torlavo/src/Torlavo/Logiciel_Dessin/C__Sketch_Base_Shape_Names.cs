/*
 * Holds one style parameter set for each of the 21 kinds of shape and applies changes to all of
 * them: one line thickness, one colour, or a reload from XML. It also picks the set matching a
 * shape's type name. Restauration_XML fills every field from one reader in a fixed order. The
 * other methods dereference each field, so all 21 must be assigned before they are called.
 */
using System.Drawing;
using System.Xml;
using System.IO;

namespace Torlavo.Logiciel_Dessin
{
    partial class C__Sketch_Base_Shape_Names
    {
        /// <summary>
        /// Each field starts as null. The two Imposer methods write through every one of them, and
        /// Restauration_XML replaces all 21 in the order of its constructor calls.
        /// </summary>
        public C__Sketch_Base_Shape_Parameters F_Arc;
        public C__Sketch_Base_Shape_Parameters F_Boussole ;
        public C__Sketch_Base_Shape_Parameters F_Cercle;
        public C__Sketch_Base_Shape_Parameters F_Escalier;
        public C__Sketch_Base_Shape_Parameters F_Fenetre;
        public C__Sketch_Base_Shape_Parameters F_Fleche;
        public C__Sketch_Base_Shape_Parameters F_FormeLibre;
        public C__Sketch_Base_Shape_Parameters F_Ligne;
        public C__Sketch_Base_Shape_Parameters F_LigneCotation;
        public C__Sketch_Base_Shape_Parameters F_MurExt;
        public C__Sketch_Base_Shape_Parameters F_MurSimple;
        public C__Sketch_Base_Shape_Parameters F_Piece_importee;
        public C__Sketch_Base_Shape_Parameters F_Point;
        public C__Sketch_Base_Shape_Parameters F_Portes;
        public C__Sketch_Base_Shape_Parameters F_Rayon;
        public C__Sketch_Base_Shape_Parameters F_Rectangle;
        public C__Sketch_Base_Shape_Parameters F_Polygone;
        public C__Sketch_Base_Shape_Parameters F_Remplissage;
        public C__Sketch_Base_Shape_Parameters F_Secteur;
        public C__Sketch_Base_Shape_Parameters F_Texte;
        public C__Sketch_Base_Shape_Parameters F_Image;

        /// <summary>
        /// Imposer un epaisseur de trait pour tous les sous-dessins contenu dans cet objet
        /// </summary>
        /// <param name="epaisseur"></param>
        public void Imposer_epaisseur(int epaisseur)
        {

            // Gives the same Thickness_Line to all 21 sets, leaving colours and alpha alone. If
            // one field is null, a NullReferenceException stops the loop there, and the sets
            // already updated keep the new thickness.
            this.F_Ligne.Thickness_Line = epaisseur;
            this.F_Arc.Thickness_Line = epaisseur;
            this.F_Boussole.Thickness_Line = epaisseur;
            this.F_Cercle.Thickness_Line = epaisseur;
            this.F_Escalier.Thickness_Line = epaisseur;
            this.F_Fenetre.Thickness_Line = epaisseur;
            this.F_Fleche.Thickness_Line = epaisseur;
            this.F_FormeLibre.Thickness_Line = epaisseur;

            this.F_LigneCotation.Thickness_Line = epaisseur;
            this.F_MurExt.Thickness_Line = epaisseur;
            this.F_MurSimple.Thickness_Line = epaisseur;
            this.F_Piece_importee.Thickness_Line = epaisseur;
            this.F_Point.Thickness_Line = epaisseur;
            this.F_Portes.Thickness_Line = epaisseur;
            this.F_Rayon.Thickness_Line = epaisseur;
            this.F_Rectangle.Thickness_Line = epaisseur;
            this.F_Polygone.Thickness_Line = epaisseur;
            this.F_Remplissage.Thickness_Line = epaisseur;
            this.F_Secteur.Thickness_Line = epaisseur;
            this.F_Texte.Thickness_Line = epaisseur;
            this.F_Image.Thickness_Line = epaisseur;
        }

        /// <summary>
        /// Récupérer les paramètres des formes en XML 
        /// </summary>
        /// <param name="_xml"></param>
        public void Restauration_XML(string _xml)
        {
            //--------------------------------
            // Chargement des formats XML et sauvegarde des paramètres
            //--------------------------------
            var _xmlfile = new StringReader(_xml);
            
            // Charger le XML
            var _XmlReader = new XmlTextReader(_xmlfile);
            // With DTD processing prohibited, input containing a DTD makes the reader throw an
            // XmlException instead of processing it.
            _XmlReader.DtdProcessing = DtdProcessing.Prohibit;
            // All 21 constructors read one after another from the same forward-only reader, so the
            // order of these lines must match the order of the sections in the XML; swapping two
            // lines swaps the two shapes' styles. If a constructor throws, the fields before it
            // are already replaced, the later ones keep their old values, and Close is not
            // reached.
            this.F_Arc = new C__Sketch_Base_Shape_Parameters(_XmlReader);
            this.F_Boussole = new C__Sketch_Base_Shape_Parameters(_XmlReader);
            this.F_Cercle = new C__Sketch_Base_Shape_Parameters(_XmlReader);
            this.F_Escalier = new C__Sketch_Base_Shape_Parameters(_XmlReader);
            this.F_Fenetre = new C__Sketch_Base_Shape_Parameters(_XmlReader);
            this.F_Fleche = new C__Sketch_Base_Shape_Parameters(_XmlReader);
            this.F_FormeLibre = new C__Sketch_Base_Shape_Parameters(_XmlReader);

            // Ligne comes after FormeLibre here, although it comes first in Imposer_epaisseur;
            // only this sequence matters for the XML layout.
            this.F_Ligne = new C__Sketch_Base_Shape_Parameters(_XmlReader);
            this.F_LigneCotation = new C__Sketch_Base_Shape_Parameters(_XmlReader);
            this.F_MurExt = new C__Sketch_Base_Shape_Parameters(_XmlReader);
            this.F_MurSimple = new C__Sketch_Base_Shape_Parameters(_XmlReader);
            this.F_Piece_importee = new C__Sketch_Base_Shape_Parameters(_XmlReader);
            this.F_Point = new C__Sketch_Base_Shape_Parameters(_XmlReader);
            this.F_Portes = new C__Sketch_Base_Shape_Parameters(_XmlReader);
            this.F_Rayon = new C__Sketch_Base_Shape_Parameters(_XmlReader);
            this.F_Rectangle = new C__Sketch_Base_Shape_Parameters(_XmlReader);
            this.F_Polygone = new C__Sketch_Base_Shape_Parameters(_XmlReader);
            this.F_Remplissage = new C__Sketch_Base_Shape_Parameters(_XmlReader);
            this.F_Secteur = new C__Sketch_Base_Shape_Parameters(_XmlReader);
            this.F_Texte = new C__Sketch_Base_Shape_Parameters(_XmlReader);
            this.F_Image = new C__Sketch_Base_Shape_Parameters(_XmlReader);

            // Called only once the last set has been read, because every constructor above
            // consumes from this reader.
            _XmlReader.Close();

        }
        /// <summary>
        /// Construire un XML contenant les propriétés des formes
        /// </summary>
        public string Backup_XML()
        {
            var  _XML = "";

            return _XML;

        }

        /// <summary>
        /// Imposer une couleur de fond et une couleur d'objet pour tous les sous-objets
        /// </summary>
        /// <param name="_couleur"></param>
        public void Imposer_couleur(Color _couleur)
        {
            {
                // One local is reused for each of the 21 sets in turn. Each block gives
                // background, contour, text font and hatch brush the same colour; alpha, thickness
                // and dash style stay as they were.
                C__Sketch_Base_Shape_Parameters _object;

                // After this call, fill, outline, text and hatch of a shape kind can no longer be
                // told apart by colour. Transparency still comes from each set's own alpha
                // percentage.
                _object = this.F_Arc;
                _object.Color_Background_Color = _couleur;
                _object.Color_Contour = _couleur;
                _object.Text_Font_Color = _couleur;
                _object.HatchBrushColor = _couleur;

                _object = this.F_Boussole;
                _object.Color_Background_Color = _couleur;
                _object.Color_Contour = _couleur;
                _object.Text_Font_Color = _couleur;
                _object.HatchBrushColor = _couleur;

                _object = this.F_Cercle;
                _object.Color_Background_Color = _couleur;
                _object.Color_Contour = _couleur;
                _object.Text_Font_Color = _couleur;
                _object.HatchBrushColor = _couleur;

                _object = this.F_Escalier;
                _object.Color_Background_Color = _couleur;
                _object.Color_Contour = _couleur;
                _object.Text_Font_Color = _couleur;
                _object.HatchBrushColor = _couleur;

                _object = this.F_Fenetre;
                _object.Color_Background_Color = _couleur;
                _object.Color_Contour = _couleur;
                _object.Text_Font_Color = _couleur;
                _object.HatchBrushColor = _couleur;

                _object = this.F_Fleche;
                _object.Color_Background_Color = _couleur;
                _object.Color_Contour = _couleur;
                _object.Text_Font_Color = _couleur;
                _object.HatchBrushColor = _couleur;


                _object = this.F_FormeLibre;
                _object.Color_Background_Color = _couleur;
                _object.Color_Contour = _couleur;
                _object.Text_Font_Color = _couleur;
                _object.HatchBrushColor = _couleur;


                _object = this.F_Ligne;
                _object.Color_Background_Color = _couleur;
                _object.Color_Contour = _couleur;
                _object.Text_Font_Color = _couleur;
                _object.HatchBrushColor = _couleur;


                _object = this.F_LigneCotation;
                _object.Color_Background_Color = _couleur;
                _object.Color_Contour = _couleur;
                _object.Text_Font_Color = _couleur;
                _object.HatchBrushColor = _couleur;

                _object = this.F_MurExt;
                _object.Color_Background_Color = _couleur;
                _object.Color_Contour = _couleur;
                _object.Text_Font_Color = _couleur;
                _object.HatchBrushColor = _couleur;

                _object = this.F_MurSimple;
                _object.Color_Background_Color = _couleur;
                _object.Color_Contour = _couleur;
                _object.Text_Font_Color = _couleur;
                _object.HatchBrushColor = _couleur;

                _object = this.F_Piece_importee;
                _object.Color_Background_Color = _couleur;
                _object.Color_Contour = _couleur;
                _object.Text_Font_Color = _couleur;
                _object.HatchBrushColor = _couleur;

                _object = this.F_Point;
                _object.Color_Background_Color = _couleur;
                _object.Color_Contour = _couleur;
                _object.Text_Font_Color = _couleur;
                _object.HatchBrushColor = _couleur;

                _object = this.F_Portes;
                _object.Color_Background_Color = _couleur;
                _object.Color_Contour = _couleur;
                _object.Text_Font_Color = _couleur;
                _object.HatchBrushColor = _couleur;

                _object = this.F_Rayon;
                _object.Color_Background_Color = _couleur;
                _object.Color_Contour = _couleur;
                _object.Text_Font_Color = _couleur;
                _object.HatchBrushColor = _couleur;

                _object = this.F_Rectangle;
                _object.Color_Background_Color = _couleur;
                _object.Color_Contour = _couleur;
                _object.Text_Font_Color = _couleur;
                _object.HatchBrushColor = _couleur;

                _object = this.F_Polygone;
                _object.Color_Background_Color = _couleur;
                _object.Color_Contour = _couleur;
                _object.Text_Font_Color = _couleur;
                _object.HatchBrushColor = _couleur;

                _object = this.F_Remplissage;
                _object.Color_Background_Color = _couleur;
                _object.Color_Contour = _couleur;
                _object.Text_Font_Color = _couleur;
                _object.HatchBrushColor = _couleur;

                _object = this.F_Secteur;
                _object.Color_Background_Color = _couleur;
                _object.Color_Contour = _couleur;
                _object.Text_Font_Color = _couleur;
                _object.HatchBrushColor = _couleur;

                _object = this.F_Texte;
                _object.Color_Background_Color = _couleur;
                _object.Color_Contour = _couleur;
                _object.Text_Font_Color = _couleur;
                _object.HatchBrushColor = _couleur;

                // Last of the 21 blocks; a null field at any point throws a
                // NullReferenceException, leaving the earlier sets recoloured.
                _object = this.F_Image;
                _object.Color_Background_Color = _couleur;
                _object.Color_Contour = _couleur;
                _object.Text_Font_Color = _couleur;
                _object.HatchBrushColor = _couleur;


            }
        }
        /// <summary>
        /// Récupérer les paramètres d'un objet en le rapportant, par son type de forme
        /// </summary>
        /// <param name="_Forme"></param>
        public C__Sketch_Base_Shape_Parameters Recuperer_Parametres_Defauts(C__Sketch_Base_Shape _Forme)
        {
            // A new default set is returned when the type name matches none of the 21 names, so
            // the result is not null for a known shape.
            var parametres = new C__Sketch_Base_Shape_Parameters();
            // The tests are separate ifs, not an else-if chain, so all 21 run and the last match
            // wins. Matching uses Shape_Is_Of_Type's exact string equality, and a null _Forme
            // throws at once.
            if (_Forme.Shape_Is_Of_Type(C__Sketch_Base_Shape_Names.Forme_Arc))
            {
                parametres = this.F_Arc;

            }
            if (_Forme.Shape_Is_Of_Type(C__Sketch_Base_Shape_Names.Forme_Boussole))
            {
                parametres = this.F_Boussole;

            }
            if (_Forme.Shape_Is_Of_Type(C__Sketch_Base_Shape_Names.Forme_Cercle))
            {
                parametres = this.F_Cercle;

            }
            if (_Forme.Shape_Is_Of_Type(C__Sketch_Base_Shape_Names.Forme_Escalier))
            {
                parametres = this.F_Escalier;

            }
            // FormeLibre is tested before Fenetre here, unlike the field order; the order only
            // matters if two name constants were equal, in which case the later test decides.
            if (_Forme.Shape_Is_Of_Type(C__Sketch_Base_Shape_Names.Forme_FormeLibre))
            {
                parametres = this.F_FormeLibre;

            }
            if (_Forme.Shape_Is_Of_Type(C__Sketch_Base_Shape_Names.Forme_Fenetre))
            {
                parametres = this.F_Fenetre;

            }
            if (_Forme.Shape_Is_Of_Type(C__Sketch_Base_Shape_Names.Forme_Fleche))
            {
                parametres = this.F_Fleche;

            }
            if (_Forme.Shape_Is_Of_Type(C__Sketch_Base_Shape_Names.Forme_Ligne))
            {
                parametres = this.F_Ligne;

            }
            if (_Forme.Shape_Is_Of_Type(C__Sketch_Base_Shape_Names.Forme_LigneCotation))
            {
                parametres = this.F_LigneCotation;

            }
            if (_Forme.Shape_Is_Of_Type(C__Sketch_Base_Shape_Names.Forme_MurExt))
            {
                parametres = this.F_MurExt;

            }
            if (_Forme.Shape_Is_Of_Type(C__Sketch_Base_Shape_Names.Forme_MurSimple))
            {
                parametres = this.F_MurSimple;

            }
            if (_Forme.Shape_Is_Of_Type(C__Sketch_Base_Shape_Names.Forme_Piece_importee))
            {
                parametres = this.F_Piece_importee;

            }
            if (_Forme.Shape_Is_Of_Type(C__Sketch_Base_Shape_Names.Forme_Point))
            {
                parametres = this.F_Point;

            }
            if (_Forme.Shape_Is_Of_Type(C__Sketch_Base_Shape_Names.Forme_Portes))
            {
                parametres = this.F_Portes;

            }
            if (_Forme.Shape_Is_Of_Type(C__Sketch_Base_Shape_Names.Forme_Rayon))
            {
                parametres = this.F_Rayon;

            }
            if (_Forme.Shape_Is_Of_Type(C__Sketch_Base_Shape_Names.Forme_Rectangle))
            {
                parametres = this.F_Rectangle;

            }
            if (_Forme.Shape_Is_Of_Type(C__Sketch_Base_Shape_Names.Forme_Polygone))
            {
                parametres = this.F_Polygone;

            }
            if (_Forme.Shape_Is_Of_Type(C__Sketch_Base_Shape_Names.Forme_Remplissage))
            {
                parametres = this.F_Remplissage;

            }
            if (_Forme.Shape_Is_Of_Type(C__Sketch_Base_Shape_Names.Forme_Secteur))
            {
                parametres = this.F_Secteur;

            }
            if (_Forme.Shape_Is_Of_Type(C__Sketch_Base_Shape_Names.Forme_Texte))
            {
                parametres = this.F_Texte;

            }
            if (_Forme.Shape_Is_Of_Type(C__Sketch_Base_Shape_Names.Forme_Image))
            {
                parametres = this.F_Image;

            }

            // Returns the stored set chosen above, or the fresh default when no type name matched.
            return parametres;
        }

    }

}
