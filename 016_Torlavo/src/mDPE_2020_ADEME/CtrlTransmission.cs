/*
 * Shows the progress screen for sending a DPE XML file to the ADEME service and fetching its QR
 * code. Initialiser stores the parent window, the credentials and the file paths, raises the
 * Transmission_threadee flag and calls TransmissionLancement. That method lays out the controls on
 * a first launch and starts a background thread. The thread, in Transmission_Demarrage_tr, calls
 * Class_Envoie_ADEME.Envoyer_DPE_ADEME, which fills this control's history, status and number
 * fields by ref, and then calls RecupererDpeQrCode when the send succeeded. A final Invoke on the
 * UI thread updates the progress, appends the results to the parent's labels and ends with
 * AnnulerTransmission, which lowers the flag and calls Action_terminee.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Diagnostics;
using System.Drawing;
using System.IO;
using System.Runtime.CompilerServices;
using System.Text;
using System.Threading;
using System.Windows.Forms;
using Torlavo.Control_Vblend;
using Torlavo.mDPE_2020_ADEME;
using Torlavo.mDPE_2020_ADEME.Tabs;
using Microsoft.VisualBasic;
using Microsoft.VisualBasic.CompilerServices;
using Serilog;
using Serilog.Configuration;
using Serilog.Core;
using Torlavo.Controles.Ressources;
using VIBlend.WinForms.Controls;
using Torlavo.Controles;
using Torlavo.ExportExcelCalc;
using Torlavo.ExportExcelCalc.Calcul_DPE;
using Torlavo.mDPE_2020_ADEME.FonctionsMenagees;
using Torlavo.mDPE_2020_ADEME.Http.Auth0;
using Torlavo.mDPE_2020_ADEME.LogsHistorique;
using Torlavo.mDPE_2020_ADEME.Model;
using Directory = System.IO.Directory;
using File = System.IO.File;

namespace Torlavo.mDPE_2020_ADEME
{
	[DesignerGenerated]
	public class Ctrltransmission : UserControl
	{
		[AccessedThroughProperty("BtnAnnuler")]
		private Button _BtnAnnuler;

		[AccessedThroughProperty("lbl_avancement")]
		private Label _lbl_avancement;

		private IContainer components;

		[AccessedThroughProperty("VCircularProgressBar1")]
		private vCircularProgressBar _VCircularProgressBar1;

		[AccessedThroughProperty("Label93")]
		private Label _Label93;

		[AccessedThroughProperty("lbl_etat_avancement_transmission")]
		private Label _lbl_etat_avancement_transmission;

		[AccessedThroughProperty("lbl_avancement_global_pour_plusueurs_envoies")]
		private Label _lbl_avancement_global_pour_plusueurs_envoies;

		/// <summary>
		/// Window that receives the results. TransmissionLancement and AnnulerTransmission cast it
		/// to TransparenceCarillon, so an object of any other type makes those casts throw
		/// InvalidCastException.
		/// </summary>
		private C_Comunication_Fram_Transfert_DPE _Fenetre_parent;

		private C_Sizer cs;

		/// <summary>
		/// Background thread running Transmission_Demarrage. Each launch replaces it, and its state
		/// just before replacement decides whether the layout is reset.
		/// </summary>
		private Thread latache;

		/// <summary>
		/// Gate for TransmissionLancement: a launch runs only while this is true, and
		/// AnnulerTransmission sets it back to false.
		/// </summary>
		internal bool _Transmission_threadee;

		/// <summary>
		/// DPE number filled by ref by the send call, then used in the QR code URL and shown on the
		/// parent window.
		/// </summary>
		private string Txt_num_ademe_v2;

		private string Txt_QR_code;

		private string _old_Num_Dossier_dpe_a_remplacer;

		private string _txt_identifiant_ademe;

		private string _txt_mdp_ademe;

		private string Fichier_XML_a_envoyer;

		private string Fichier_Historique_a_envoyer;

		/// <summary>
		/// This field and the next are filled by ref by Envoyer_DPE_ADEME, then shown in the
		/// parent's history text boxes and logged.
		/// </summary>
		private string historique_ADEME_XML;

		private string historique_ADEME_envoie_XML;

		/// <summary>
		/// Status and message come back by ref from the send. The code is copied to the parent with
		/// a fallback to an empty string when it is null.
		/// </summary>
		private string message_ADEME_status;

		private string message_ADEME_message;

		private string message_ADEME_code;

		/// <summary>
		/// Last text of the status label, kept by its TextChanged handler so it can be written to
		/// the log.
		/// </summary>
		private string dernier_etat_avancement;

		private bool IsAudit = false;

		internal virtual Button BtnAnnuler
		{
			[MethodImpl(MethodImplOptions.NoInlining)]
			get
			{
				return _BtnAnnuler;
			}
			[MethodImpl(MethodImplOptions.NoInlining | MethodImplOptions.Synchronized)]
			set
			{
				// The setter moves the Click handler from the old button to the new one, so
				// assigning the designer's button here is what wires BtnAnnuler_Click.
				EventHandler handler = BtnAnnuler_Click;
				Button btnAnnuler = _BtnAnnuler;
				if (btnAnnuler != null)
				{
					btnAnnuler.Click -= handler;
				}
				_BtnAnnuler = value;
				btnAnnuler = _BtnAnnuler;
				if (btnAnnuler != null)
				{
					btnAnnuler.Click += handler;
				}
			}
		}

		internal virtual Label lbl_avancement
		{
			[MethodImpl(MethodImplOptions.NoInlining)]
			get
			{
				return _lbl_avancement;
			}
			[MethodImpl(MethodImplOptions.NoInlining | MethodImplOptions.Synchronized)]
			set
			{
				_lbl_avancement = value;
			}
		}

		internal virtual vCircularProgressBar VCircularProgressBar1
		{
			[MethodImpl(MethodImplOptions.NoInlining)]
			get
			{
				return _VCircularProgressBar1;
			}
			[MethodImpl(MethodImplOptions.NoInlining | MethodImplOptions.Synchronized)]
			set
			{
				// InitializeComponent assigns the bar through this setter before it sets Value to
				// 50, so ValueChanged is already attached by then.
				EventHandler handler = VCircularProgressBar1_ValueChanged;
				vCircularProgressBar barre = _VCircularProgressBar1;
				if (barre != null)
				{
					barre.ValueChanged -= handler;
				}
				_VCircularProgressBar1 = value;
				barre = _VCircularProgressBar1;
				if (barre != null)
				{
					barre.ValueChanged += handler;
				}
			}
		}

		internal virtual Label Label93
		{
			[MethodImpl(MethodImplOptions.NoInlining)]
			get
			{
				return _Label93;
			}
			[MethodImpl(MethodImplOptions.NoInlining | MethodImplOptions.Synchronized)]
			set
			{
				_Label93 = value;
			}
		}

		internal virtual Label lbl_etat_avancement_transmission
		{
			[MethodImpl(MethodImplOptions.NoInlining)]
			get
			{
				return _lbl_etat_avancement_transmission;
			}
			[MethodImpl(MethodImplOptions.NoInlining | MethodImplOptions.Synchronized)]
			set
			{
				// The handler attached here already runs when InitializeComponent sets the text to
				// Message status, so dernier_etat_avancement holds that text before any send.
				EventHandler handler = lbl_etat_avancement_transmission_TextChanged;
				Label lbl_etat_avancement_transmission = _lbl_etat_avancement_transmission;
				if (lbl_etat_avancement_transmission != null)
				{
					lbl_etat_avancement_transmission.TextChanged -= handler;
				}
				_lbl_etat_avancement_transmission = value;
				lbl_etat_avancement_transmission = _lbl_etat_avancement_transmission;
				if (lbl_etat_avancement_transmission != null)
				{
					lbl_etat_avancement_transmission.TextChanged += handler;
				}
			}
		}

		internal virtual Label lbl_avancement_global_pour_plusueurs_envoies
		{
			[MethodImpl(MethodImplOptions.NoInlining)]
			get
			{
				return _lbl_avancement_global_pour_plusueurs_envoies;
			}
			[MethodImpl(MethodImplOptions.NoInlining | MethodImplOptions.Synchronized)]
			set
			{
				_lbl_avancement_global_pour_plusueurs_envoies = value;
			}
		}

		public C_Comunication_Fram_Transfert_DPE Fenetre_parent
		{
			[MethodImpl(MethodImplOptions.NoInlining)]
			get
			{
				return _Fenetre_parent;
			}
			[MethodImpl(MethodImplOptions.NoInlining)]
			set
			{
				_Fenetre_parent = value;
			}
		}

		public bool Transmission_threadee
		{
			[MethodImpl(MethodImplOptions.NoInlining)]
			get
			{
				return _Transmission_threadee;
			}
			[MethodImpl(MethodImplOptions.NoInlining)]
			set
			{
				_Transmission_threadee = value;
			}
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		[DebuggerNonUserCode]
		protected override void Dispose(bool disposing)
		{
			try
			{
				if (disposing && components != null)
				{
					components.Dispose();
				}
			}
			finally
			{
				base.Dispose(disposing);
			}
		}

		/// <summary>
		/// Designer layout on a 700 by 500 surface. All controls are assigned through the
		/// properties above, so their event handlers are attached as they are created.
		/// </summary>
		[MethodImpl(MethodImplOptions.NoInlining)]
		[DebuggerStepThrough]
		private void InitializeComponent()
		{
			System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(Ctrltransmission));
			Label93 = new System.Windows.Forms.Label();
			BtnAnnuler = new System.Windows.Forms.Button();
			lbl_avancement = new System.Windows.Forms.Label();
			VCircularProgressBar1 = new VIBlend.WinForms.Controls.vCircularProgressBar();
			lbl_avancement_global_pour_plusueurs_envoies = new System.Windows.Forms.Label();
			lbl_etat_avancement_transmission = new System.Windows.Forms.Label();
			SuspendLayout();
			Label93.BackColor = System.Drawing.Color.Transparent;
			Label93.Dock = System.Windows.Forms.DockStyle.Fill;
			Label93.Font = new System.Drawing.Font("Segoe UI", 11.25f, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, 0);
			Label93.ForeColor = System.Drawing.Color.Black;
			Label93.Location = new System.Drawing.Point(0, 0);
			Label93.Name = "Label93";
			Label93.Size = new System.Drawing.Size(700, 500);
			Label93.TabIndex = 183;
			Label93.Text = "Label93";
			Label93.TextAlign = System.Drawing.ContentAlignment.BottomLeft;
			BtnAnnuler.BackColor = System.Drawing.SystemColors.InactiveCaption;
			BtnAnnuler.FlatAppearance.BorderSize = 0;
			BtnAnnuler.FlatStyle = System.Windows.Forms.FlatStyle.Flat;
			BtnAnnuler.Font = new System.Drawing.Font("Segoe UI", 12f, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, 0);
			BtnAnnuler.ForeColor = System.Drawing.Color.White;
			BtnAnnuler.Image = (System.Drawing.Image)resources.GetObject("BtnAnnuler.Image");
			BtnAnnuler.Location = new System.Drawing.Point(292, 425);
			BtnAnnuler.Name = "BtnAnnuler";
			BtnAnnuler.Size = new System.Drawing.Size(118, 50);
			BtnAnnuler.TabIndex = 188;
			BtnAnnuler.Text = "Annuler";
			BtnAnnuler.UseVisualStyleBackColor = false;
			lbl_avancement.BackColor = System.Drawing.Color.Transparent;
			lbl_avancement.Dock = System.Windows.Forms.DockStyle.Fill;
			lbl_avancement.Font = new System.Drawing.Font("Segoe UI", 12f, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, 0);
			lbl_avancement.ForeColor = System.Drawing.Color.Gray;
			lbl_avancement.Location = new System.Drawing.Point(0, 300);
			lbl_avancement.Name = "lbl_avancement";
			lbl_avancement.Size = new System.Drawing.Size(700, 50);
			lbl_avancement.TabIndex = 189;
			lbl_avancement.Text = "Label1";
			lbl_avancement.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
			VCircularProgressBar1.BackColor = System.Drawing.Color.Transparent;
			VCircularProgressBar1.BaseColor = System.Drawing.Color.WhiteSmoke;
			VCircularProgressBar1.BaseFillStyle = VIBlend.Utilities.FillStyles.EntireArea;
			VCircularProgressBar1.BaseLineColor = System.Drawing.Color.Silver;
			VCircularProgressBar1.BaseRingWidth = 0.05f;
			VCircularProgressBar1.ColorificationFillStyle = VIBlend.Utilities.FillStyles.FromCenter;
			VCircularProgressBar1.Dock = System.Windows.Forms.DockStyle.Top;
			VCircularProgressBar1.EnableGlossyEffect = true;
			VCircularProgressBar1.ForeColor = System.Drawing.Color.Black;
			VCircularProgressBar1.Location = new System.Drawing.Point(0, 0);
			VCircularProgressBar1.Maximum = 100;
			VCircularProgressBar1.Name = "VCircularProgressBar1";
			VCircularProgressBar1.RingColor = System.Drawing.Color.Blue;
			VCircularProgressBar1.Size = new System.Drawing.Size(700, 300);
			VCircularProgressBar1.SpinAccelleration = 5;
			VCircularProgressBar1.TabIndex = 190;
			VCircularProgressBar1.Value = 50;
			lbl_avancement_global_pour_plusueurs_envoies.BackColor = System.Drawing.Color.Transparent;
			lbl_avancement_global_pour_plusueurs_envoies.Dock = System.Windows.Forms.DockStyle.Bottom;
			lbl_avancement_global_pour_plusueurs_envoies.Font = new System.Drawing.Font("Segoe UI", 12f, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, 0);
			lbl_avancement_global_pour_plusueurs_envoies.ForeColor = System.Drawing.Color.Gray;
			lbl_avancement_global_pour_plusueurs_envoies.Location = new System.Drawing.Point(0, 350);
			lbl_avancement_global_pour_plusueurs_envoies.Name = "lbl_avancement_global_pour_plusueurs_envoies";
			lbl_avancement_global_pour_plusueurs_envoies.Size = new System.Drawing.Size(700, 50);
			lbl_avancement_global_pour_plusueurs_envoies.TabIndex = 191;
			lbl_avancement_global_pour_plusueurs_envoies.Text = "Label1";
			lbl_avancement_global_pour_plusueurs_envoies.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
			lbl_etat_avancement_transmission.BackColor = System.Drawing.Color.BlanchedAlmond;
			lbl_etat_avancement_transmission.Font = new System.Drawing.Font("Segoe UI", 11.25f, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, 0);
			lbl_etat_avancement_transmission.ForeColor = System.Drawing.Color.Black;
			lbl_etat_avancement_transmission.Location = new System.Drawing.Point(14, 320);
			lbl_etat_avancement_transmission.Name = "lbl_etat_avancement_transmission";
			lbl_etat_avancement_transmission.Size = new System.Drawing.Size(669, 70);
			lbl_etat_avancement_transmission.TabIndex = 192;
			lbl_etat_avancement_transmission.Text = "Message status";
			lbl_etat_avancement_transmission.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
			base.AutoScaleDimensions = new System.Drawing.SizeF(6f, 13f);
			base.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
			base.Controls.Add(lbl_etat_avancement_transmission);
			base.Controls.Add(VCircularProgressBar1);
			base.Controls.Add(lbl_avancement_global_pour_plusueurs_envoies);
			base.Controls.Add(BtnAnnuler);
			base.Controls.Add(lbl_avancement);
			base.Controls.Add(Label93);
			base.Name = "Ctrltransmission";
			base.Size = new System.Drawing.Size(700, 500);
			ResumeLayout(false);
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		public Ctrltransmission()
		{
			InitializeComponent();
		}

		/// <summary>
		/// Returns false after a message box when no parent window is given. Otherwise it stores
		/// the send parameters, raises the gate flag and starts a send, returning true once the
		/// thread is launched, not when the send ends.
		/// </summary>
		[MethodImpl(MethodImplOptions.NoInlining)]
		public bool Initialiser(C_Dossier_DPE_Resume cDossier_DPE_Resume, ref C_Comunication_Fram_Transfert_DPE cFenetreParent, string sIdentifiantAdeme, string sMdpAdeme, string sFichierXMLAEnvoyer, string sOldNumDossierDpeARemplacer, bool bIsAudit, string sFichierHistoriqueAEnvoyer = "")
		{
			if (cFenetreParent == null)
			{
				global::Microsoft.VisualBasic.Interaction.MsgBox("SResultat.NEXP_Transmission.INITIALISER cFenetreParent = NOTHING");
				return false;
			}
			Fenetre_parent = cFenetreParent;
			_txt_identifiant_ademe = sIdentifiantAdeme;
			_txt_mdp_ademe = sMdpAdeme;
			Fichier_XML_a_envoyer = sFichierXMLAEnvoyer;
			Fichier_Historique_a_envoyer = sFichierHistoriqueAEnvoyer;
			_old_Num_Dossier_dpe_a_remplacer = sOldNumDossierDpeARemplacer;
			IsAudit = bIsAudit;
			// Must be set before TransmissionLancement, which only logs when the flag is false.
			Transmission_threadee = true;
			// pas_de_tread false asks any earlier send thread to abort before a new one starts.
			TransmissionLancement(pas_de_tread: false, "Envoi en cours...");
			return true;
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		private void BtnAnnuler_Click(object sender, EventArgs e)
		{
			AnnulerTransmission();
		}

		/// <summary>
		/// Centres the labels and the bar: the block is 700 wide when the control is over 800
		/// pixels wide, otherwise 640. Example: width 900 gives 800 &gt; 700, so width 700 at left
		/// (900 - 700) / 2 = 100, with the status label 669 wide at 115. Width 750 gives a block
		/// 640 wide at left 55. Below 640 the left offset is negative.
		/// </summary>
		[MethodImpl(MethodImplOptions.NoInlining)]
		private void CtrlMessages_Resize(object sender, EventArgs e)
		{
			checked
			{
				int largeur;
				if (base.Width - 100 > 700)
				{
					largeur = 700;
					int gauche;
					unchecked
					{
						gauche = (base.Width - largeur) / 2;
					}
					lbl_avancement.Width = largeur;
					lbl_etat_avancement_transmission.Width = largeur - 31;
					lbl_avancement.Left = gauche;
					lbl_etat_avancement_transmission.Left = gauche + 15;
				}
				else
				{
					largeur = 640;
					int gauche;
					unchecked
					{
						gauche = (base.Width - largeur) / 2;
					}
					lbl_avancement.Width = largeur;
					lbl_etat_avancement_transmission.Width = largeur - 31;
					lbl_avancement.Left = gauche;
					lbl_etat_avancement_transmission.Left = gauche + 15;
				}
				VCircularProgressBar1.Width = largeur;
				VCircularProgressBar1.Left = (base.Width - largeur) / 2;
			}
		}

		/// <summary>
		/// Prepares the screen and starts a new send thread when the gate flag is set; otherwise it
		/// only logs that a send is already running.
		/// </summary>
		[MethodImpl(MethodImplOptions.NoInlining)]
		public void TransmissionLancement(bool pas_de_tread, string Txt_avancement)
		{
			checked
			{
				if (Transmission_threadee)
				{
					if (!pas_de_tread)
					{
						latache?.Abort();
					}
					lbl_etat_avancement_transmission.Visible = true;
					TransparenceCarillon vfenetreparent = (TransparenceCarillon)_Fenetre_parent;
					lbl_avancement.Text = Txt_avancement;
					lbl_avancement_global_pour_plusueurs_envoies.Text = "";
					VCircularProgressBar1.StopSpin();
					BtnAnnuler.Visible = false;
					// While sending, the parent is marked busy and its host form loses its border;
					// AnnulerTransmission restores both.
					Fenetre_parent.UetatDesActions = true;
					_Transmission_threadee = true;
					Fenetre_parent.cfenetreparent.FormBorderStyle = FormBorderStyle.None;
					bool disposerControles;
					// The layout is reset only on the first launch or when the previous thread
					// never started. After a thread that has run, the current placement is kept.
					if (latache != null)
					{
						System.Threading.ThreadState state = latache.ThreadState;
						disposerControles = state == System.Threading.ThreadState.Unstarted;
					}
					else
					{
						disposerControles = true;
					}
					if (disposerControles)
					{
						// Example: a parent 704 pixels wide gives a label 700 wide at left (704 -
						// 700) / 2 = 2, with the bar placed just below it.
						lbl_avancement.Size = new Size(vfenetreparent.Width - 4, 125);
						lbl_avancement.Location = new Point((vfenetreparent.Width - lbl_avancement.Width) / 2, 0);
						lbl_avancement.Anchor = AnchorStyles.Top | AnchorStyles.Bottom | AnchorStyles.Left | AnchorStyles.Right;
						lbl_avancement.TextAlign = ContentAlignment.MiddleCenter;
						VCircularProgressBar1.Left = (vfenetreparent.Width - VCircularProgressBar1.Width) / 2;
						VCircularProgressBar1.Top = lbl_avancement.Bottom;
						VCircularProgressBar1.Anchor = AnchorStyles.Top | AnchorStyles.Bottom;
						// The status label sits 20 pixels above the parent's bottom edge, and the
						// cancel button 5 pixels below that label.
						lbl_etat_avancement_transmission.Top = vfenetreparent.Height - lbl_etat_avancement_transmission.Height - 20;
						lbl_etat_avancement_transmission.Anchor = AnchorStyles.Top | AnchorStyles.Bottom | AnchorStyles.Left;
						lbl_etat_avancement_transmission.Text = "";
						lbl_etat_avancement_transmission.TextAlign = ContentAlignment.MiddleCenter;
						lbl_etat_avancement_transmission.Left = (vfenetreparent.Width - lbl_etat_avancement_transmission.Width) / 2;
						BtnAnnuler.Left = (vfenetreparent.Width - BtnAnnuler.Width) / 2;
						BtnAnnuler.Top = lbl_etat_avancement_transmission.Bottom + 5;
					}
					// Read from the old thread before it is replaced below. With no earlier thread
					// this is false.
					bool effacerAvancementGlobal;
					if (latache != null)
					{
						System.Threading.ThreadState state = latache.ThreadState;
						effacerAvancementGlobal = state == System.Threading.ThreadState.Unstarted;
					}
					else
					{
						effacerAvancementGlobal = false;
					}
					// The new thread runs Transmission_Demarrage while this method goes on with
					// the layout on the UI thread.
					latache = new Thread(Transmission_Demarrage);
					latache.Start();
					// Removing and re-adding the label moves it to the end of Controls, which
					// changes its z-order and its place in dock layout.
					base.Controls.Remove(lbl_avancement_global_pour_plusueurs_envoies);
					// Math.Round uses banker's rounding: a width difference of 1 gives 0.5 and a
					// left of 0, while a difference of 3 gives 1.5 and a left of 2.
					lbl_avancement_global_pour_plusueurs_envoies.Left = (int)Math.Round((double)(base.Width - lbl_avancement_global_pour_plusueurs_envoies.Width) / 2.0);
					if (effacerAvancementGlobal)
					{
						lbl_avancement_global_pour_plusueurs_envoies.Text = "";
					}
					base.Controls.Add(lbl_avancement_global_pour_plusueurs_envoies);
				}
				else
				{
					Log.Information("L'envoi n'a pas pu être effectué, une transmission est déjà en cours");
				}
			}
		}

		/// <summary>
		/// Thread entry point, matching the parameterless ThreadStart delegate.
		/// </summary>
		[MethodImpl(MethodImplOptions.NoInlining)]
		public void Transmission_Demarrage()
		{
			Transmission_Demarrage_tr(0, relancer_tout: true);
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		public void Transmission_Demarrage_tr(int phase, bool relancer_tout)
		{
			// Runs on the send thread: the XML is sent, then the QR code of the number given is asked,
			// and the outcome is written back onto the window through Invoke.
			Invoke(new Action<string>(VCircularProgressBar1_SetText), "10");
			// Blocking call on the send thread. The dossier comes from the static
			// Class_Envoie_ADEME._Dossier_DPE_Resume, and the returned flag decides both the QR
			// code request and the colour of the number.
			bool envoye = Class_Envoie_ADEME.Envoyer_DPE_ADEME(Fenetre_parent._Mode_ademe_DEV, Class_Envoie_ADEME._Dossier_DPE_Resume, ref historique_ADEME_XML, ref historique_ADEME_envoie_XML, Fichier_XML_a_envoyer, ref message_ADEME_status, ref message_ADEME_message, ref _txt_identifiant_ademe, ref _txt_mdp_ademe, ref Txt_num_ademe_v2, IsAudit, Fichier_Historique_a_envoyer);
			// Each Invoke blocks this thread until the UI thread has set the bar, here to 60 once
			// the send is done.
			Invoke(new Action<string>(VCircularProgressBar1_SetText), "60");
			string qrCodeMessage = "";
			// A failed send skips the QR request and leaves Txt_QR_code empty, which
			// Mise_a_jour_des_champs then reports as a QR code error.
			Txt_QR_code = envoye ? RecupererDpeQrCode(Fenetre_parent._Mode_ademe_DEV, Txt_num_ademe_v2, _txt_identifiant_ademe, _txt_mdp_ademe, ref qrCodeMessage) : "";
			// Set on the send thread before the final Invoke, so the values are in place when
			// Mise_a_jour_des_champs reads them.
			Fenetre_parent.ADEME_Status = message_ADEME_status;
			Fenetre_parent.ADEME_Message = message_ADEME_message;
			Fenetre_parent.ADEME_Code = message_ADEME_code ?? "";
			Fenetre_parent.DPE_Num = Txt_num_ademe_v2;
			Fenetre_parent.DPE_Qrcode = Txt_QR_code;
			// Tells Mise_a_jour_des_champs to append the status, message and code once; it clears
			// this flag afterwards.
			Fenetre_parent.type_affichage_erreur_ADEME = true;
			Invoke((Action)delegate
			{
				Fenetre_parent_Txt_num_ademe_v2_SetText(Txt_num_ademe_v2);
				Fenetre_parent_Txt_num_ademe_v2_SetColor(envoye ? "LightGreen" : "LightCoral");
				lbl_etat_avancement_transmission.Text = Class_Envoie_ADEME.lbl_etat_avancement_transmission_var;
				VCircularProgressBar1_SetText("100");
				Mise_a_jour_des_champs(Fenetre_parent);
				// Called while this thread is still blocked in Invoke, so latache has not stopped
				// yet and AnnulerTransmission also restores the parent's border.
				AnnulerTransmission();
			});
		}

		/// <summary>
		/// Gets an ID token, then sends a GET for the qr_code resource of the number and returns
		/// its qrcode_as_string value. On a token failure it returns an empty string and leaves
		/// qrCodeMessage unchanged. On a request failure it returns an empty string and builds
		/// qrCodeMessage from a fallback status text.
		/// </summary>
		[MethodImpl(MethodImplOptions.NoInlining)]
		public static string RecupererDpeQrCode(bool modeDev, string numero_dpe, string ADEME_Login, string ADEME_Password, ref string qrCodeMessage)
		{
			string text;
			C_Transmissions_ADEME_v2 cTransmissions_ADEME_v;
			checked
			{
				text = "";
				cTransmissions_ADEME_v = new C_Transmissions_ADEME_v2();
				string ressource = null;
				Envoi_Api envoi_Api = new Envoi_Api();
				try
				{
					// A ResultatEnvoiException here is written out through WriteLineTxtCarillon
					// and ends the call with an empty result.
					envoi_Api.RecupererToken(modeDev, ADEME_Login, ADEME_Password);
				}
				catch (ResultatEnvoiException ex)
				{
					Fonctions_chaines.WriteLineTxtCarillon("Échec de récupération de l'ID token ADEME");
					Fonctions_chaines.WriteLineTxtCarillon(ex.Message);
					return "";
				}
				Dictionary<string, string> dictionary = new Dictionary<string, string>();
				// Both headers come from the Envoi_Api instance that obtained the token, for the
				// chosen mode.
				dictionary.Add("X-API-KEY", envoi_Api.getApiKeyById(modeDev));
				dictionary.Add("Authorization", "Bearer " + envoi_Api.getToken(modeDev));
				// Example: number N gives the API base for the mode followed by
				// dpe_logement_neuf/v2/indicateurs_performance/N/qr_code.
				string url = CDEE.GetUrlAPI(modeDev) + "dpe_logement_neuf/v2/indicateurs_performance/" + numero_dpe + "/qr_code";
				Log.Information("url appelée : " + url);
				Fonctions_chaines.WriteLineTxtCarillon("url appelée : " + url);
				ResultatEnvoiException erreurEnvoi = null;
				try
				{
					ressource = Fonctions_reseau.RecupererHTTPS_Header(url, ref erreurEnvoi, bNoDateControlCertificatSSL: false, "", "GET", dictionary);
					// Trim removes double-quote characters at both ends, so a value that keeps its
					// JSON quotes comes back bare.
					text = ((string)RuntimeHelpers.GetObjectValue(JsonUtils.getAttribValue(ressource, "qrcode_as_string"))).Trim('"');
					cTransmissions_ADEME_v.Ressource = ressource;
				}
				catch (ResultatEnvoiException ex)
				{
					Fonctions_chaines.WriteLineTxtCarillon("RecupererHTTPS ERROR = " + ex.Message);
				}
				// ressource stays null only when the request threw; in that case the fallback
				// status text is what affichervaleur receives.
				string value = ((ressource != null) ? cTransmissions_ADEME_v.Ressource : "\"status\": \"Erreur de récupération\"");
				qrCodeMessage = cTransmissions_ADEME_v.affichervaleur(ref value);
			}

			return text;
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		internal void Carillon_Transmission()
		{
		}

		/// <summary>
		/// Ends a send: in both branches the gate flag and the parent's busy mark go back to false,
		/// and Action_terminee is called. In the first branch, the host form's border also returns
		/// to FixedToolWindow.
		/// </summary>
		[MethodImpl(MethodImplOptions.NoInlining)]
		private void AnnulerTransmission()
		{
			Thread thread = latache;
			if (thread != null && (thread.ThreadState & System.Threading.ThreadState.SuspendRequested) != System.Threading.ThreadState.Unstarted && (latache.ThreadState & System.Threading.ThreadState.Stopped) == 0)
			{
				Transmission_threadee = false;
				Fenetre_parent.cfenetreparent.FormBorderStyle = FormBorderStyle.FixedToolWindow;
				Fenetre_parent.UetatDesActions = false;
				((TransparenceCarillon)_Fenetre_parent).Action_terminee();
			}
			else
			{
				Transmission_threadee = false;
				Fenetre_parent.UetatDesActions = false;
				((TransparenceCarillon)_Fenetre_parent).Action_terminee();
			}
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		private void VCircularProgressBar1_ValueChanged(object sender, EventArgs e)
		{
			VCircularProgressBar1.Text = VCircularProgressBar1.Value + " %";
		}

		/// <summary>
		/// The text is converted to an int for Value, so a non-numeric string throws. Any percent
		/// text set by ValueChanged is then replaced by the raw text, so 60 is shown without a
		/// percent sign.
		/// </summary>
		[MethodImpl(MethodImplOptions.NoInlining)]
		private void VCircularProgressBar1_SetText(string text)
		{
			vCircularProgressBar barre = VCircularProgressBar1;
			VCircularProgressBar1.Value = Conversions.ToInteger(text);
			barre.Text = text;
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		public void LblNomRapport_SetText(string text)
		{
			lbl_avancement.Text = text;
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		public void lbl_avancement_global_pour_plusueurs_envoies_SetText(string text)
		{
			lbl_avancement_global_pour_plusueurs_envoies.Text = text;
		}

		/// <summary>
		/// Keeps the latest status text for the summary logged by Mise_a_jour_des_champs.
		/// </summary>
		[MethodImpl(MethodImplOptions.NoInlining)]
		private void lbl_etat_avancement_transmission_TextChanged(object sender, EventArgs e)
		{
			dernier_etat_avancement = lbl_etat_avancement_transmission.Text;
		}

		/// <summary>
		/// Runs on the UI thread and appends the send results to the parent's labels instead of
		/// replacing them, so each call adds to the earlier text. The parameter hides the
		/// Fenetre_parent property.
		/// </summary>
		[MethodImpl(MethodImplOptions.NoInlining)]
		private void Mise_a_jour_des_champs(C_Comunication_Fram_Transfert_DPE Fenetre_parent)
		{
			checked
			{
				// The bool is turned into True or False and parsed back, which gives the same
				// value.
				if (bool.Parse(Fenetre_parent.type_affichage_erreur_ADEME.ToString()))
				{
					// Any value other than an empty string passes this test, null included.
					if (Txt_num_ademe_v2 != "")
					{
						Fenetre_parent.Label27.Text += Fenetre_parent.ADEME_Status;
						Fenetre_parent.Label28.Text += Fenetre_parent.ADEME_Message;
						Fenetre_parent.Label29.Text += Fenetre_parent.ADEME_Code;
					}
					Fenetre_parent.type_affichage_erreur_ADEME = false;
				}
				Fenetre_parent.Label25.Text += Txt_num_ademe_v2;
				Fenetre_parent.Label24.Text += Fenetre_parent.DPE_Num + ".\r\n\r\n";
				Fenetre_parent.Label56.Text += "Ancien : " + Txt_num_ademe_v2 + "\r\nNouveau : " + Fenetre_parent.DPE_Num + "\r\n\r\n";
				// InStr returns a 1-based position, or 0 when the text is absent, so feedback is
				// added only when Label27 contains neither 204 nor 200. For example, Status: 400
				// adds it and 200 OK does not.
				if (Strings.InStr(Fenetre_parent.Label27.Text, "204", CompareMethod.Binary) == 0 & Strings.InStr(Fenetre_parent.Label27.Text, "200", CompareMethod.Binary) == 0)
				{
					Fenetre_parent.Label57.Text = Fenetre_parent.Label57.Text + "Feedback Ademe:\r\n" + Fenetre_parent.Label27.Text + "\r\n" + Fenetre_parent.Label28.Text + "\r\n" + Fenetre_parent.Label29.Text;
				}
				// Txt_QR_code is empty after a failed send or a failed QR retrieval.
				if (Txt_QR_code != "")
				{
					Fenetre_parent.Lbl_DPE_QrCode.Text += Txt_QR_code;
					Fenetre_parent.Label56.Text += "QRCODE Récupéré : " + Fenetre_parent.Lbl_DPE_QrCode.Text + "\r\n";
				}
				else
				{
					Fenetre_parent.Lbl_DPE_QrCode.Text += "ERREUR sur récupération QRCODE Ademe.";
					Fenetre_parent.Label56.Text += "Fenetre_parent.DPE_Qrcode = " + Fenetre_parent.DPE_Qrcode + "\r\n";
				}
				Fenetre_parent.Txt_historique_ADEME_envoie_XML.Text = historique_ADEME_envoie_XML;
				Fenetre_parent.Txt_historique_ADEME_envoie_XML.Visible = true;
				Fenetre_parent.Txt_historique_ADEME_details.Text = historique_ADEME_XML;
				Fenetre_parent.Txt_historique_ADEME_details.Visible = true;

				// Summary for the log; it lists the ADEME identifier but not the password.
				StringBuilder stringBuilder = new StringBuilder();
				stringBuilder.AppendLine("Variables specifiques de la transmission_fram:");
				stringBuilder.AppendLine("Numero du dossier : " + Fenetre_parent.RECUP_Settings_Etude + "/" + Fenetre_parent.RECUP_Settings_Parcelle + "_" + Fenetre_parent.RECUP_Settings_BatimentCollectif + "-" + Fenetre_parent.RECUP_Settings_Logement);
				stringBuilder.AppendLine("Nom dossier : " + Fenetre_parent.RECUP_Settings_NomAffaire + "_" + Path.GetFileNameWithoutExtension(Fenetre_parent.RECUP_Settings_NomFichierEtude));
				stringBuilder.AppendLine("Txt_num_ademe_v2 : " + Txt_num_ademe_v2);
				stringBuilder.AppendLine("Txt_QR_code : " + Txt_QR_code);
				stringBuilder.AppendLine("txt_identifiant_ademe : " + _txt_identifiant_ademe);
				stringBuilder.AppendLine("Fichier_XML_a_envoyer : " + Fichier_XML_a_envoyer);
				stringBuilder.AppendLine("Fichier_Historique_a_envoyer : " + Fichier_Historique_a_envoyer);
				stringBuilder.AppendLine("historique_ADEME_XML : " + historique_ADEME_XML);
				stringBuilder.AppendLine("historique_ADEME_envoie_XML : " + historique_ADEME_envoie_XML);
				stringBuilder.AppendLine("message_ADEME_status : " + message_ADEME_status);
				stringBuilder.AppendLine("message_ADEME_message : " + message_ADEME_message);
				stringBuilder.AppendLine("message_ADEME_code : " + message_ADEME_code);
				stringBuilder.AppendLine("dernier_etat_avancement : " + dernier_etat_avancement);
				stringBuilder.AppendLine("_old_Num_Dossier_dpe_a_remplacer : " + _old_Num_Dossier_dpe_a_remplacer);

				Log.Information(stringBuilder.ToString());
			}
		}

		/// <summary>
		/// These setters change the parent's controls, so they are called on the UI thread, as in
		/// the final Invoke of Transmission_Demarrage_tr.
		/// </summary>
		[MethodImpl(MethodImplOptions.NoInlining)]
		public void Fenetre_parent_Txt_num_ademe_v2_SetText(string text)
		{
			Fenetre_parent.Txt_num_ademe_v2.Text = text;
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		public void Fenetre_parent_Txt_num_ademe_v2_SetColor(string color)
		{
			// Color.FromName gives the named colour, here LightGreen or LightCoral; an unknown
			// name gives a colour that is not a known colour.
			Fenetre_parent.Txt_num_ademe_v2.BackColor = Color.FromName(color);
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		public void Fenetre_parent_Lbl_DPE_QrCode_SetText(string text)
		{
			Fenetre_parent.Lbl_DPE_QrCode.Text = text;
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		public void Fenetre_parent_Txt_historique_ADEME_envoie_XML_SetText(string text)
		{
			Fenetre_parent.Txt_historique_ADEME_envoie_XML.Text = text;
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		public void Fenetre_parent_Txt_historique_ADEME_details_SetText(string text)
		{
			Fenetre_parent.Txt_historique_ADEME_details.Text = text;
		}
	}
}
