/*
 * A Windows Forms form for composing a modification request. It has a description text box, a type
 * combo box, and a picture box over a Bitmap that the user marks with a Pen through mouse events,
 * with sidebar tools to pick a colour, erase, clear and capture. Sending goes through static
 * helpers that turn an Image into JPEG bytes and pass a ModificationRequest to an asynchronous
 * service call. The Pen, previous point and Bitmap fields are the state that the mouse handlers
 * and drawing tools share across events.
 */
using System;
using System.ComponentModel;
using System.Drawing;
using System.Drawing.Imaging;
using System.Net.Http;
using System.Runtime.CompilerServices;
using System.Threading.Tasks;
using System.Windows.Forms;
using Torlavo.Controles.DemandeModification;
using Torlavo.Controles.DemandeModification.Models;
using Torlavo.Controles.DemandeModification.Services;

namespace Torlavo.Controles.DemandeModification.Forms;

internal class FrmDemandeModification : Form
{
    /// <summary>
    /// Holds five entries and is static, so ConstruireCanevas and EstCanevasVide can read it even
    /// though they have no access to any form's controls.
    /// </summary>
    private static readonly string[] TemplateLabels = new string[] { "", "", "", "", "" };

    /// <summary>
    /// Kept in fields so the state survives from one mouse event to the next.
    /// </summary>
    private Pen _pencil;

    private Point _previousPoint;

    private bool _pasDeCaptureEcran;

    /// <summary>
    /// A Bitmap owns unmanaged GDI+ memory that stays held until the bitmap is disposed.
    /// </summary>
    private Bitmap _pictBitmap;

    private IContainer components;

    private ToolTip _toolTipMain;

    private Panel _panelTop;

    private Label _lblDescriptionTitle;

    private TextBox _description;

    private Label _lblType;

    private ComboBox _cmbType;

    private Button _btnEnvoyer;

    private Label _lblHintCapture;

    private Panel _panelTopSep;

    private Panel _panelSidebar;

    private Button _btnCapture;

    private Label _lblSectionOutils;

    private RadioButton _rbTrait;

    private RadioButton _rbTexte;

    private Label _lblSectionCouleur;

    private Label _lblCouleurTrait;

    private Button _btnGommer;

    private Button _btnEffacerTout;

    private Panel _panelSidebarSep;

    private PictureBox _pictModification;

    [MethodImpl(MethodImplOptions.NoInlining)]
    public FrmDemandeModification()
    {
    }

    [MethodImpl(MethodImplOptions.NoInlining)]
    private void FrmDemandeModification_Load(object sender, EventArgs e)
    {
    }

    [MethodImpl(MethodImplOptions.NoInlining)]
    private void CmbType_SelectedIndexChanged(object sender, EventArgs e)
    {
    }

    /// <summary>
    /// Static, so it builds its text from static data only, never from the current form's fields.
    /// </summary>
    [MethodImpl(MethodImplOptions.NoInlining)]
    private static string ConstruireCanevas()
    {
        return null;
    }

    [MethodImpl(MethodImplOptions.NoInlining)]
    private static bool EstCanevasVide(string texte)
    {
        return true;
    }

    [MethodImpl(MethodImplOptions.NoInlining)]
    private void LblCouleurTrait_Click(object sender, EventArgs e)
    {
    }

    [MethodImpl(MethodImplOptions.NoInlining)]
    private void BtnGommer_Click(object sender, EventArgs e)
    {
    }

    [MethodImpl(MethodImplOptions.NoInlining)]
    private void BtnEffacerTout_Click(object sender, EventArgs e)
    {
    }

    [MethodImpl(MethodImplOptions.NoInlining)]
    private void ReinitialiserImage()
    {
    }

    private float ZoomScale
    {
        [MethodImpl(MethodImplOptions.NoInlining)]
        get
        {
            return 0;
        }
    }

    /// <summary>
    /// Mouse handlers receive picture-box display coordinates in MouseEventArgs, which differ from
    /// bitmap pixels whenever the picture box scales its image. This method maps a display position
    /// to a Point.
    /// </summary>
    [MethodImpl(MethodImplOptions.NoInlining)]
    private Point ToImagePoint(int displayX, int displayY)
    {
        return default(Point);
    }

    [MethodImpl(MethodImplOptions.NoInlining)]
    private void PictModification_MouseDown(object sender, MouseEventArgs e)
    {
    }

    [MethodImpl(MethodImplOptions.NoInlining)]
    private void PictModification_MouseMove(object sender, MouseEventArgs e)
    {
    }

    [MethodImpl(MethodImplOptions.NoInlining)]
    private void BtnCapture_Click(object sender, EventArgs e)
    {
    }

    [MethodImpl(MethodImplOptions.NoInlining)]
    private void BtnEnvoyer_Click(object sender, EventArgs e)
    {
    }

    /// <summary>
    /// Returns a Task, so a caller can await the remote work without blocking the UI thread.
    /// </summary>
    [MethodImpl(MethodImplOptions.NoInlining)]
    private static Task SendToZendesk(ModificationRequest request)
    {
        return null;
    }

    [MethodImpl(MethodImplOptions.NoInlining)]
    private static string TicketTypeToZendesk(string display)
    {
        return null;
    }

    /// <summary>
    /// In System.Drawing.Imaging, saving an Image as JPEG with chosen encoder parameters needs an
    /// ImageCodecInfo, which is the type GetJpegCodec returns.
    /// </summary>
    [MethodImpl(MethodImplOptions.NoInlining)]
    private static byte[] ImageToJpegBytes(Image image)
    {
        return null;
    }

    [MethodImpl(MethodImplOptions.NoInlining)]
    private static ImageCodecInfo GetJpegCodec()
    {
        return null;
    }

    /// <summary>
    /// The Pen and Bitmap fields wrap GDI+ handles, and a Form releases such resources in
    /// Dispose(bool) when disposing is true.
    /// </summary>
    [MethodImpl(MethodImplOptions.NoInlining)]
    protected override void Dispose(bool disposing)
    {
    }

    [MethodImpl(MethodImplOptions.NoInlining)]
    private void InitializeComponent()
    {
    }
}
