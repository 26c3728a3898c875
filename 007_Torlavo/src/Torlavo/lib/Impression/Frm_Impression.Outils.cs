using System;
using System.Drawing;
using System.Windows.Forms;
using Torlavo.Fonction_Communes;

// Helpers and settings that the printing window's code (Frm_Impression.Methodes.cs) uses.
namespace Torlavo.lib.Impression
{
    internal partial class Frm_Impression
    {
        /// <summary>Height of the items of the window's context menus.</summary>
        private const int MENUSTRIP_ITEMHEIGHT = 24;

        /// <summary>Shows the new state of a ticked cell of a models grid at once (the edit is committed, the cell redrawn).</summary>
        private static void RefreshOsCoche(DataGridViewColumn _colonne, int _nb_clics, DataGridViewCheckBoxCell _case)
        {
            DataGridView grille = _colonne.DataGridView;
            if (grille.IsCurrentCellDirty) grille.CommitEdit(DataGridViewDataErrorContexts.Commit);
            grille.InvalidateCell(_case);
        }
    }

    /// <summary>The printing settings: the number of copies printed.</summary>
    internal static class sys_Configs
    {
        internal static int int_nbimpression = 1;
    }

    /// <summary>Runs a handler's work; an error is recorded (Mdl_Debug) instead of ending the program.</summary>
    internal static class Procedures
    {
        internal static void ExceptionHandler(Action _procedure)
        {
            try
            {
                _procedure();
            }
            catch (Exception ex)
            {
                Mdl_Debug.Message_erreur(ex.Message, ex);
            }
        }
    }

    /// <summary>The report model that the DPE's printing advice is compared with (Frm_Impression.PriseEnCompteDPE).</summary>
    internal static class Rapport_Liste_Type_info
    {
        internal static string Ref_Nom_Modele = "";
    }

    /// <summary>The texts of the DPE, by key; a key stands for its text.</summary>
    internal static class DPE_Commun_Dictionnaire
    {
        internal static string Valeur(string _clef) => _clef;
    }

    /// <summary>The texts of the presentation report, by key; a key stands for its text.</summary>
    internal static class DictionnaireRapportDePresentation
    {
        internal static string Valeur(string _clef) => _clef;
    }

    /// <summary>The program's 16-pixel icons, by index: blank placeholders.</summary>
    internal static class _modulePublicSystemeWeb
    {
        private static ImageList _TorlavoImageList16;

        internal static ImageList TorlavoImageList16
        {
            get
            {
                if (_TorlavoImageList16 == null)
                {
                    _TorlavoImageList16 = new ImageList { ImageSize = new Size(16, 16) };
                    for (int i = 0; i < 64; i++) _TorlavoImageList16.Images.Add(new Bitmap(16, 16));
                }
                return _TorlavoImageList16;
            }
        }
    }
}
