/*
 * Lets a user write a support request, attach a screen capture, annotate it with freehand lines,
 * text or an eraser, and send both to a ticket service. The type combo drives the description:
 * choosing Incident fills an empty description with a labelled template, and the same labels
 * decide whether the text still counts as empty when sending. Mouse events on the picture box turn
 * display coordinates into image pixels through ZoomScale and ToImagePoint, then draw into the
 * bitmap the box holds. Sending needs real description text and a successful capture, builds a
 * ModificationRequest from configuration and system data, uploads the JPEG and then creates the
 * ticket.
 */
using System;
using System.Drawing;
using System.Windows.Forms;
using System.Drawing.Drawing2D;
using Torlavo.Fonction_Communes;
using Torlavo.Controles.DemandeModification.Models;
using Torlavo.Controles.DemandeModification.Services;

namespace Torlavo.Controles.DemandeModification.Forms
{
    public partial class FrmDemandeModification : Form
    {
        /// <summary>
        /// Template lines for an Incident, in display order. ConstruireCanevas joins them to build
        /// the template and EstCanevasVide strips them to detect it, so any label added here is
        /// handled by both. Each label ends with a space so the caret can sit after it.
        /// </summary>
        static readonly string[] TemplateLabels = new[]
        {
            "Description : ",
            "Module concerné : ",
            "Scénario de reproduction : ",
            "Comportement observé : ",
            "Comportement attendu : "
        };

        /// <summary>
        /// Created on the first freehand MouseDown and kept for the form's lifetime. A pen colour
        /// of exactly white is what MouseMove treats as eraser mode.
        /// </summary>
        Pen _pencil = null;
        /// <summary>
        /// End of the last drawn segment, in image pixel coordinates once an image is present;
        /// MouseMove draws from here to the current point.
        /// </summary>
        Point _previousPoint;
        Bitmap _pictBitmap = null;
        /// <summary>
        /// Stays true until BtnCapture_Click receives a non-null capture; BtnEnvoyer_Click refuses
        /// to send while it is true.
        /// </summary>
        bool _pasDeCaptureEcran = true;

        public FrmDemandeModification()
        {
            try
            {
                // If the designer setup throws, the error is reported and the form is still
                // constructed, possibly with some controls missing.
                InitializeComponent();
            }
            catch (Exception ex)
            {
                Mdl_Debug.Message_erreur(" -> Erreur: " + ex.Message, ex);
            }
        }

        // --- Chargement ---

        void FrmDemandeModification_Load(object sender, EventArgs e)
        {
            try
            {
                // Starts with a blank bitmap sized to the picture box, so the drawing code finds a
                // non-null image and uses the zoom conversion.
                ReinitialiserImage();

                _cmbType.Items.Add("Question");
                _cmbType.Items.Add("Incident");
                // Setting the index fires CmbType_SelectedIndexChanged, which is already wired, so
                // on load the Question path runs and clears the empty description.
                _cmbType.SelectedIndex = 0;
            }
            catch (Exception ex)
            {
                Mdl_Debug.Message_erreur(" -> Erreur: " + ex.Message, ex);
            }
        }

        // --- Changement de type : remplit la description avec le canevas si elle est vide ---

        void CmbType_SelectedIndexChanged(object sender, EventArgs e)
        {
            try
            {
                // A null selection counts as not Incident, so it takes the Question path.
                bool estIncident = (_cmbType.SelectedItem?.ToString() ?? "") == "Incident";
                bool descVide = EstCanevasVide(_description.Text);

                // Text the user has typed is never overwritten; only an empty description or the
                // bare template is replaced.
                if (!descVide)
                {
                    return;
                }

                if (estIncident)
                {
                    _description.Text = ConstruireCanevas();
                    // Puts the caret right after "Description : " (14 characters) so the user can
                    // type on the first line at once.
                    _description.SelectionStart = TemplateLabels[0].Length;
                    _description.SelectionLength = 0;
                    _description.Focus();
                    _description.ScrollToCaret();
                }
                else
                {
                    // Switching back to Question removes a template that was left unfilled.
                    _description.Clear();
                }
            }
            catch (Exception ex)
            {
                Mdl_Debug.Message_erreur(" -> Erreur: " + ex.Message, ex);
            }
        }

        static string ConstruireCanevas()
        {
            return string.Join(Environment.NewLine + Environment.NewLine, TemplateLabels);
        }

        static bool EstCanevasVide(string texte)
        {
            // Null, empty or whitespace text counts as empty without scanning the labels.
            if (string.IsNullOrWhiteSpace(texte)) return true;
            string reste = texte;
            // Each trimmed label is removed wherever it appears. The bare template leaves only
            // spaces and newlines, which gives true; "Description : bug" leaves "bug", which gives
            // false.
            foreach (string label in TemplateLabels)
                reste = reste.Replace(label.Trim(), string.Empty);
            return string.IsNullOrWhiteSpace(reste);
        }

        // --- Couleur du trait ---

        void LblCouleurTrait_Click(object sender, EventArgs e)
        {
            try
            {
                // The dialog opens on the current colour. On OK only the label's background
                // changes; MouseDown and MouseMove read that background as the stroke colour.
                using (ColorDialog colorDialog = new ColorDialog())
                {
                    colorDialog.Color = _lblCouleurTrait.BackColor;
                    colorDialog.FullOpen = true;
                    if (colorDialog.ShowDialog(this) == DialogResult.OK)
                    {
                        _lblCouleurTrait.BackColor = colorDialog.Color;
                    }
                }
            }
            catch (Exception ex)
            {
                Mdl_Debug.Message_erreur(" -> Erreur: " + ex.Message, ex);
            }
        }

        // --- Gomme ---

        void BtnGommer_Click(object sender, EventArgs e)
        {
            try
            {
                // The button's background serves as the eraser on/off flag. Switching off restores
                // the label colour to the pen, and switching on makes the pen white.
                if (_btnGommer.BackColor == Mdl_couleurs_bases.Couleur_Bouton_Rose_pale)
                {
                    _btnGommer.BackColor = Color.Transparent;
                    if (_pencil != null) _pencil.Color = _lblCouleurTrait.BackColor;
                }
                else
                {
                    _btnGommer.BackColor = Mdl_couleurs_bases.Couleur_Bouton_Rose_pale;
                    if (_pencil != null) _pencil.Color = Color.White;
                }
            }
            catch (Exception ex)
            {
                Mdl_Debug.Message_erreur(" -> Erreur: " + ex.Message, ex);
            }
        }

        void BtnEffacerTout_Click(object sender, EventArgs e)
        {
            try
            {
                DialogResult typeMsgBox = MessageBox.Show(
                    "Attention, vous allez effacer l'image en cours. Voulez-vous continuer ?",
                    "Confirmation",
                    MessageBoxButtons.YesNo,
                    MessageBoxIcon.Question
                );
                // Only an explicit Yes clears the image; No leaves the drawing untouched.
                if (typeMsgBox == DialogResult.Yes)
                {
                    ReinitialiserImage();
                }
            }
            catch (Exception ex)
            {
                Mdl_Debug.Message_erreur(" -> Erreur: " + ex.Message, ex);
            }
        }

        void ReinitialiserImage()
        {
            Torlavo.Fonction_Communes.C_Images.System_GC_Collect_Analyse(
                Mdp_Environnement_Logiciel.Ref_Variables_programme.Procedures_sous_surveillance_activee, true);
            // The new bitmap matches the box's current size, and Math.Max keeps each side at least
            // 1 because Bitmap rejects a zero width or height, for example while the form is
            // minimized.
            _pictModification.Image = new Bitmap(Math.Max(1, _pictModification.Width), Math.Max(1, _pictModification.Height));
        }

        // --- Conversion coordonnées écran → coordonnées image (compense le zoom PictureBox.Zoom) ---

        float ZoomScale
        {
            get
            {
                // With no image there is nothing to scale, so display and image coordinates
                // coincide.
                if (_pictModification.Image == null) return 1f;
                float sw = (float)_pictModification.Width / _pictModification.Image.Width;
                float sh = (float)_pictModification.Height / _pictModification.Image.Height;
                // Zoom mode fits the whole image, so the smaller ratio applies. A 2178x1106 image
                // in the 1089x553 box gives 0.5 on both axes.
                return Math.Min(sw, sh);
            }
        }

        Point ToImagePoint(int displayX, int displayY)
        {
            Image img = _pictModification.Image;
            float s = ZoomScale;
            // Zoom centres the image and leaves equal margins on the looser axis. A 1920x1080
            // image in a 1089x553 box gives s≈0.512, a scaled width of about 983, offsetX≈53 and
            // offsetY=0.
            float offsetX = (_pictModification.Width - img.Width * s) / 2f;
            float offsetY = (_pictModification.Height - img.Height * s) / 2f;
            // Removes the margin, divides by the scale and clamps to valid pixels. With the
            // numbers above, a click at (600, 276) maps to (1068, 539), and a click in the left
            // margin clamps to x=0.
            return new Point(
                Math.Max(0, Math.Min(img.Width - 1, (int)((displayX - offsetX) / s))),
                Math.Max(0, Math.Min(img.Height - 1, (int)((displayY - offsetY) / s))));
        }

        // --- Dessin ---

        void PictModification_MouseDown(object sender, MouseEventArgs e)
        {
            try
            {
                if (_rbTrait.Checked)
                {
                    // Only records the stroke start; the drawing itself happens in MouseMove while
                    // the button is held.
                    _previousPoint = _pictModification.Image != null
                        ? ToImagePoint(e.X, e.Y)
                        : new Point(e.X, e.Y);
                    if (_pencil == null)
                        _pencil = new Pen(_lblCouleurTrait.BackColor, 2f);
                }
                else
                {
                    // Text mode draws at once on click, in the label colour at 15pt Arial. The
                    // click position becomes the top-left corner of the text.
                    string texte = Microsoft.VisualBasic.Interaction.InputBox("Entrez le texte", "Texte");
                    Point pos = _pictModification.Image != null
                        ? ToImagePoint(e.X, e.Y)
                        : new Point(e.X, e.Y);
                    _pictBitmap = (Bitmap)_pictModification.Image;
                    using (Graphics gfx = Graphics.FromImage(_pictBitmap))
                    using (SolidBrush brosse = new SolidBrush(_lblCouleurTrait.BackColor))
                    {
                        gfx.DrawString(texte, new Font("Arial", 15), brosse, pos);
                    }
                    _pictModification.Image = _pictBitmap;
                    _previousPoint = pos;
                }
            }
            catch (Exception ex)
            {
                Mdl_Debug.Message_erreur(" -> Erreur: " + ex.Message, ex);
            }
        }

        void PictModification_MouseMove(object sender, MouseEventArgs e)
        {
            try
            {
                // Capture is true only while a mouse button that was pressed on the box is held,
                // so plain hovering draws nothing.
                if (!_pictModification.Capture || _pencil == null) return;
                if (!_rbTrait.Checked) return;

                // Widths are given in image pixels, so they are multiplied by 1/ZoomScale to keep
                // a constant size on screen. At s≈0.512 the eraser becomes about 39 image pixels
                // and a line about 3.9.
                float scaleFinal = _pictModification.Image != null ? 1f / ZoomScale : 1f;

                if (_pencil.Color == Color.White)
                {
                    _pencil.Width = Math.Max(1f, 20f * scaleFinal);
                    _pencil.DashStyle = DashStyle.Solid;
                }
                else
                {
                    // Reading the label colour on every move applies a colour change made between
                    // strokes. White pens skip this so the eraser stays white.
                    _pencil.Color = _lblCouleurTrait.BackColor;
                    _pencil.Width = Math.Max(1f, 2f * scaleFinal);
                }

                Point pos = _pictModification.Image != null
                    ? ToImagePoint(e.X, e.Y)
                    : new Point(e.X, e.Y);

                // If there is no image, strokes go onto a fresh white bitmap so they have a
                // surface. ToImagePoint is skipped in that case, so this first segment uses raw
                // display coordinates.
                if (_pictModification.Image == null)
                {
                    _pictBitmap = new Bitmap(373, 279);
                    using (Graphics gWhite = Graphics.FromImage(_pictBitmap))
                        gWhite.Clear(Color.White);
                    _pictModification.Image = _pictBitmap;
                }
                else
                {
                    _pictBitmap = (Bitmap)_pictModification.Image;
                }

                using (Graphics g = Graphics.FromImage(_pictBitmap))
                {
                    // Successive short segments from _previousPoint form the freehand line;
                    // updating _previousPoint below chains the next segment to this one.
                    g.DrawLine(_pencil, _previousPoint, pos);
                }
                _pictModification.Image = _pictBitmap;
                _previousPoint = pos;
            }
            catch (Exception ex)
            {
                Mdl_Debug.Message_erreur(" -> Erreur: " + ex.Message, ex);
            }
        }

        // --- Capture ---

        void BtnCapture_Click(object sender, EventArgs e)
        {
            try
            {
                // The form is hidden so it does not appear in the capture, and shown again once
                // the modal capture window closes.
                this.Visible = false;
                using (FrmCaptureEcran FrmEcran = new FrmCaptureEcran())
                {
                    FrmEcran.ShowDialog();
                }
                this.Visible = true;

                // A null static result means no image was taken; the current picture and the
                // capture flag are left unchanged.
                if (FrmCaptureEcran.ImageCapturee == null) return;

                _pasDeCaptureEcran = false;
                Torlavo.Fonction_Communes.C_Images.System_GC_Collect_Analyse(
                    Mdp_Environnement_Logiciel.Ref_Variables_programme.Procedures_sous_surveillance_activee, true);
                _pictModification.Image = FrmCaptureEcran.ImageCapturee;
            }
            catch (Exception ex)
            {
                Mdl_Debug.Message_erreur(" -> Erreur: " + ex.Message, ex);
            }
        }

        // --- Envoi ---

        async void BtnEnvoyer_Click(object sender, EventArgs e)
        {
            try
            {
                // The template alone counts as empty here too, so an Incident must have real text
                // beyond its labels.
                if (EstCanevasVide(_description.Text))
                {
                    MessageBox.Show("Vous devez expliquer votre demande de modification", "Information",
                        MessageBoxButtons.OK, MessageBoxIcon.Information);
                    _description.Focus();
                    return;
                }

                if (_pasDeCaptureEcran)
                {
                    MessageBox.Show("Vous devez joindre une capture d'écran", "Information",
                        MessageBoxButtons.OK, MessageBoxIcon.Information);
                    return;
                }

                // Machine and company details come from the shared configuration and system
                // helpers; the screenshot is what the box shows now, annotations included, encoded
                // as JPEG.
                var request = new ModificationRequest
                {
                    Description = _description.Text,
                    TicketType = TicketTypeToZendesk(_cmbType.SelectedItem?.ToString()),
                    CompanyName = Mdp_Environnement_Logiciel.Ref_Config.Nom_Societe,
                    OperatorName = Mdp_Environnement_Logiciel.Ref_Config.Nom_de_l_operateur,
                    Email = Mdp_Environnement_Logiciel.Ref_Config.Entreprise_Mail,
                    Phone = Mdp_Environnement_Logiciel.Ref_Config.Entreprise_Telephone,
                    PostalCode = Mdp_Environnement_Logiciel.Ref_Config.Entreprise_CP,
                    City = Mdp_Environnement_Logiciel.Ref_Config.Entreprise_Ville,
                    WorkstationName = Mdp_Environnement_Logiciel.Ref_Config.Nom_du_poste_actuel_filtre(),
                    OsVersion = Mdl_Operation_Systeme.Fn_Version_Windows(),
                    RamInfo = Mdl_Operation_Systeme.Fn_Version_Windows_RAM().ToString(),
                    CpuInfo = Mdl_Operation_Systeme.Fn_Version_Windows_CPU(),
                    IsAdmin = Mdl_Operation_Systeme.Fn_Version_IS_Admin(),
                    SoftwareVersion = System.Diagnostics.FileVersionInfo.GetVersionInfo(
                        Mdp_Environnement_Logiciel.Ref_Variables_programme.Repertoire_Programme_Diag + "Torlavo_Diagnostics.exe").FileVersion,
                    ScreenshotJpeg = ImageToJpegBytes(_pictModification.Image),
                };

                // Disabling the button while the send runs blocks a second submission. The finally
                // block always re-enables it and restores the cursor.
                _btnEnvoyer.Enabled = false;
                Cursor = Cursors.WaitCursor;

                // This await has no ConfigureAwait, so the message box and Close resume on the UI
                // thread. Being async void, failures are handled only by the catch below.
                await SendToZendesk(request);

                MessageBox.Show("Envoi de la demande de support réussi.", "Envoi réussi",
                    MessageBoxButtons.OK, MessageBoxIcon.Information);

                // The form closes only after a successful send; on error it stays open with its
                // content, so the user can retry.
                this.Close();
            }
            catch (Exception ex)
            {
                MessageBox.Show("Une erreur est survenue lors de l'envoi de la demande. Veuillez réessayer.\n\n"
                    + ex.Message, "Erreur", MessageBoxButtons.OK, MessageBoxIcon.Error);
                Mdl_Debug.Message_erreur(" -> Erreur envoi Zendesk: " + ex.Message, ex);
            }
            finally
            {
                _btnEnvoyer.Enabled = true;
                Cursor = Cursors.Default;
            }
        }

        static async System.Threading.Tasks.Task SendToZendesk(ModificationRequest request)
        {
            using (var service = new ZendeskService())
            {
                // The upload must come first, because its returned token links the attachment to
                // the ticket created next.
                string attachmentToken = await service.UploadAttachmentAsync(
                    request.ScreenshotJpeg, "capture.jpg").ConfigureAwait(continueOnCapturedContext: false);
                await service.CreateTicketAsync(request, attachmentToken).ConfigureAwait(continueOnCapturedContext: false);
            }
        }

        static string TicketTypeToZendesk(string display)
        {
            // Any other value, including null, maps to "question".
            return display == "Incident" ? "incident" : "question";
        }

        static byte[] ImageToJpegBytes(Image image)
        {
            // A missing image yields an empty byte array rather than an exception.
            if (image == null) return new byte[0];
            using (var ms = new System.IO.MemoryStream())
            {
                var jpegCodec = GetJpegCodec();
                var encoderParams = new System.Drawing.Imaging.EncoderParameters(1);
                // A single encoder parameter sets JPEG quality to 90 on the 0 to 100 scale.
                encoderParams.Param[0] = new System.Drawing.Imaging.EncoderParameter(
                    System.Drawing.Imaging.Encoder.Quality, 90L);
                image.Save(ms, jpegCodec, encoderParams);
                return ms.ToArray();
            }
        }

        static System.Drawing.Imaging.ImageCodecInfo GetJpegCodec()
        {
            foreach (var codec in System.Drawing.Imaging.ImageCodecInfo.GetImageEncoders())
                if (codec.MimeType == "image/jpeg") return codec;
            // Thrown only if no installed encoder reports the image/jpeg MIME type.
            throw new InvalidOperationException("JPEG codec not found.");
        }
    }
}
