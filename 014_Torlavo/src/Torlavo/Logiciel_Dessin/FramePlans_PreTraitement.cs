/*
 * Holds the state of an image pre-processing form and the handlers wired to its buttons, picture
 * box and panel. The constructor stores the base working folder and leaves every other field at
 * its initializer or C# default. The remaining fields track an image path, working images, saved
 * cursors, a stroke size, an active area, two string lists around a current string entry, and
 * pairs of points gathered from mouse input. The tool checks return true and the value helpers
 * return fixed defaults.
 */
using System;
using System.Collections.Generic;
using System.Drawing;
using System.Windows.Forms;

namespace Torlavo.Logiciel_Dessin
{
    internal partial class FramePlans_PreTraitement : System.Windows.Forms.Form
    {

        /// <summary>
        /// Only rep_travail_base is set here. m_Stroke_Size still starts at Small from its
        /// initializer, while the history lists and images stay null until assigned.
        /// </summary>
        public FramePlans_PreTraitement(string _rep_travail_base)
        {
            rep_travail_base = _rep_travail_base;
        }

        public void Traduction(Torlavo.Fonction_Communes.C_Langues_Logiciel.C_Langue_Logiciel _Langue)
        {
        }

        /// <summary>
        /// None gets 0 because it comes first with no explicit value. The other members are set
        /// explicitly, so (int)stroke_size.Medium is 32 and (int)stroke_size.Large is 100.
        /// </summary>
        private enum stroke_size : int
        {
            None,
            Small_Pen = 6,
            Small = 12,
            Medium = 32,
            Large = 100
        }
        private string _m_Image_Chemin;
        private bool _formeloaded;
        private string rep_image;
        private string rep_travail_base;

        /// <summary>
        /// Public fields, so code outside the form can read or replace these images directly.
        /// </summary>
        public System.Drawing.Image Nouvelle_Image;

        public System.Drawing.Image pic_image;

        private System.Drawing.Bitmap m_TestColorBimap;

        private System.Windows.Forms.Cursor m_Previous_Cursor;
        private System.Windows.Forms.Cursor m_Previous_PictureBox_Cursor;

        /// <summary>
        /// Starts at Small, which is 12 when cast to int.
        /// </summary>
        private stroke_size m_Stroke_Size = stroke_size.Small;

        private FlexRect _m_Active_Area;
        private System.Drawing.Rectangle _m_Previous_Area;

        /// <summary>
        /// Together with the two fields below, this forms a past list, a current entry and a future
        /// list, all held as strings.
        /// </summary>
        private System.Collections.Generic.List<string> Historique_UndoRedo_listePast;
        private string Historique_UndoRedo_actuel;
        private System.Collections.Generic.List<string> Historique_UndoRedo_listeFutur;

        /// <summary>
        /// These four integer coordinates are kept apart from the Point fields below.
        /// </summary>
        private int Rogner_X_start;
        private int Rogner_Y_Start;
        private int Rogner_X_final;
        private int Rogner_Y_final;

        private System.Drawing.Image PictureBox1_bkp;

        /// <summary>
        /// These two points are stored separately from the mouse-down and mouse-move points that
        /// follow.
        /// </summary>
        private System.Drawing.Point _pt_rogner_1;
        private System.Drawing.Point _pt_rogner_2;

        private System.Drawing.Point _pt_mouse_down;
        private System.Drawing.Point _pt_mouse_move;

        private System.Drawing.Graphics PictSignature_graph;

        private void Set_Mouse_Cursor_Stroke(stroke_size p_size)
        {
        }

        private void Set_Mouse_Cursor_PBox_Cross_Hair()
        {
        }

        private void Set_Mouse_Cursor_PBox_Default()
        {
        }

        private void Set_Mouse_Cursor_OnProcess()
        {
        }

        private void Set_Mouse_Cursor_Default()
        {
        }

        /// <summary>
        /// Returns default(stroke_size), which is 0 and so equals None, whatever level is passed;
        /// for example, GetEraserSize(3) gives None.
        /// </summary>
        private stroke_size GetEraserSize(int _p_erase_level)
        {
            return default;
        }

        private Brush GetContext_Tool_BrushColor()
        {
            // Returns null, so any caller that uses the brush must handle a null value.
            return null;
        }

        private byte GetContext_Tool_Color()
        {
            // Always returns 0 as the byte value.
            return 0;
        }

        private void ShowNewFunctions()
        {
        }

        private void Load_BitMap_On_PictureBox(Bitmap _p_bitMap)
        {
        }

        private void FrmTailleImage_Load(object sender, EventArgs e)
        {
        }

        private void FramePlans_PreTraitement_FormClosing(object sender, FormClosingEventArgs e)
        {
        }

        private void Supprimer_fichiers_temporaires()
        {
        }

        private void Btn_open_Click(object sender, EventArgs e)
        {
        }

        private void Btn_Save_Click(object sender, EventArgs e)
        {
        }

        private void Btn_Save_As_Click(object sender, EventArgs e)
        {
        }

        private void Initialiser_rep_image(string _chemin_image)
        {
        }

        private void ResetSelection()
        {
        }

        /// <summary>
        /// This is one of three ExecuteSelection overloads, taking a single point, a rectangle, or
        /// a rectangle together with a bitmap.
        /// </summary>
        private void ExecuteSelection(Point _pt)
        {
        }

        private void ExecuteSelection(System.Drawing.Rectangle p_rect_selection)
        {
        }

        private void ExecuteSelection(System.Drawing.Rectangle p_rect_selection, Bitmap _p_bit_map)
        {
        }

        /// <summary>
        /// Returns true unconditionally, so a caller checking this sees the selection tool as
        /// active; the eraser and pen checks below do the same.
        /// </summary>
        private bool Selection_Button_Active()
        {
            return true;
        }

        private bool Eraser_Button_Active()
        {
            return true;
        }

        private bool Pen_Button_Active()
        {
            return true;
        }

        /// <summary>
        /// The image is passed by ref, and Dans_liste_Future defaults to false when the caller
        /// omits it.
        /// </summary>
        private void Sauvergarder_Images_Historique(ref Image _image, string nom_fichier, bool Dans_liste_Future = false)
        {
        }

        private void Btn_Reload_Click(object sender, EventArgs e)
        {
        }

        private void Btn_Image_test_Click(object sender, EventArgs e)
        {
        }

        private void Btn_Historique_Click(object sender, EventArgs e)
        {
        }

        private void Btn_Historique_UndoRedo_Click(object sender, EventArgs e)
        {
        }

        private void Btn_Rogner_Click(object sender, EventArgs e)
        {
        }

        private void Mise_en_Place_Rogner()
        {
        }

        private void Btn_Rotation_Click(object sender, EventArgs e)
        {
        }

        private void Btn_Gomme_Click(object sender, EventArgs e)
        {
        }

        private void Btn_Gomme_Medium_Click(object sender, EventArgs e)
        {
        }

        private void Btn_Gomme_Large_Click(object sender, EventArgs e)
        {
        }

        private void Btn_BlackPen_Small_Click(object sender, EventArgs e)
        {
        }

        private void Btn_BlackPen_Medium_Click(object sender, EventArgs e)
        {
        }

        private void PictureBox1_Click(object sender, EventArgs e)
        {
        }

        private void PictureBox1_MouseDown(object sender, MouseEventArgs e)
        {
        }

        private void PictureBox1_MouseUp(object sender, MouseEventArgs e)
        {
        }

        private void PictureBox1_MouseMove(object sender, MouseEventArgs e)
        {
        }

        private void Set_Up_Eraser(int _p_erase_level)
        {
        }

        /// <summary>
        /// Takes a stroke_size value directly, whereas Set_Up_Eraser takes an integer level that
        /// GetEraserSize converts.
        /// </summary>
        private void Set_Up_Pen(stroke_size _p_stroke_size)
        {
        }

        private void Mise_en_Place_Gomme(int _p_erase_level)
        {
        }

        private void Initialiser_images_et_gomme()
        {
        }

        private void Btn_Supprimer_rouge_vert_Click(object sender, EventArgs e)
        {
        }

        private void Btn_Traiter_intermediares_Click(object sender, EventArgs e)
        {
        }

        private void Btn_SetRect_Area_Click(object sender, EventArgs e)
        {
        }

        private void Btn_ApplyContrast_Click_1(object sender, EventArgs e)
        {
        }

        private void Btn_Clean_Click(object sender, EventArgs e)
        {
        }

        private void Btn_Invert_Colors_Click(object sender, EventArgs e)
        {
        }

        private void Panel1_Paint(object sender, PaintEventArgs e)
        {
        }

        private void Btn_Valider_Click(object sender, EventArgs e)
        {
        }

        private void Btn_Quitter_annuler_Click(object sender, EventArgs e)
        {
        }
    }
}
