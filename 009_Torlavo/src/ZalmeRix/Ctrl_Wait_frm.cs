using System;
using System.Threading;
using System.Drawing;
using System.Windows.Forms;
using VIBlend.WinForms.Controls;
using Microsoft.VisualBasic;
using System.Runtime.CompilerServices;
using Microsoft.VisualBasic.CompilerServices;
using Torlavo.Fonction_Communes;
using Torlavo.Control_Vblend;

namespace ZalmeRix
{
	[DesignerGenerated()]
	internal partial class Ctrl_Wait_frm : UserControl
	{
		private Frm_TORLAVO_Synchro _Frm_Gestion_Clients;
		private C_Sizer cs;

		private Thread latache;

		// variables pour la transmission par le net
        internal bool _Transmission_threadee;

		private string dernier_etat_avancement = "";

		private string _label_first = "";

		private delegate void SetTextCallback(string text);

        #region "Getters/Setters"


        public Frm_TORLAVO_Synchro Fenetre_Frm_Gestion_Clients
		{
			get
			{
				return _Frm_Gestion_Clients;
			}
			set
			{
				_Frm_Gestion_Clients = value;
			}
		}

        public bool Transmission_threadee
        {
            get
            {
                return _Transmission_threadee;
            }
            set
            {
                _Transmission_threadee = value;
            }
        }

        #endregion


        public Ctrl_Wait_frm() : base()
		{
			InitializeComponent();

			// Ajout de tous les contrôles 
			cs = new C_Sizer(this.Width, this.Height);
			cs.ControleSizer_Ajouter_Controle_WidthHeight(this);
			Resize += CtrlMessages_Resize;
		}

		/// <summary>
		/// Met à jour les libellés du contrôle selon la configuration.
		/// </summary>
		/// <param name="_Langue"></param>
		/// <remarks></remarks>
		public void Traduction(C_Langues_Logiciel.C_Langue_Logiciel _Langue)
		{
			// Network mode takes priority over intrabase mode, which is checked only when the
			// truck is not on the network.
			if (_Langue.Camion_est_reseau)
			{
				lbl_etat_avancement_transmission.Text = "LISEZ LA DOC PDF DANS LE REPERTOIRE DU LOGICIEL !!! LE DOSSIER CIS DOIT ETRE DANS " + (_Langue.Repertoire_CIS).ToUpper();
				lbl_avancement.Text = "RESEAU : " + _Langue.Camion_Reseau.ToUpper();
			}
			else
			{
				lbl_avancement.Text = "CAMION : " + _Langue.Repertoire_Camion.ToUpper();
				if (_Langue.Mode_intrabase)
				{
					lbl_etat_avancement_transmission.Text = "LISEZ LA DOC PDF DANS LE REPERTOIRE DU LOGICIEL !!! LE DOSSIER CIS DOIT ETRE DANS " + (_Langue.Repertoire_CIS).ToUpper();
					lbl_avancement.Text = "CAMION INTRABASE EN MODE RESEAU : " + _Langue.Camion_Reseau.ToUpper();
				}
			}
		}

		/// <summary>
		/// Initialiser l'affichage du contrôle d'attente.
		/// La fenêtre principale d'ou il a été lancé dont faire un suspend/update
		/// </summary> 
		/// <param name="__Fenetre_parent"></param>
		/// <returns></returns>
		/// <remarks></remarks>
		public bool Initialiser(ref Frm_TORLAVO_Synchro __Fenetre_parent)
		{

			// The caller's window keeps the wait cursor; this method does not restore it.
			__Fenetre_parent.Cursor = Cursors.WaitCursor;

			// les autres contrôles prennent le thème de la fenêtre principale
			C_GestionApparenceCtrls_Vblend.Changerapparencedescontroles(VCircularProgressBar1.Theme, this.Controls);

			return true;
		}

		private void BtnAnnuler_Click(System.Object eventSender, System.EventArgs eventArgs)
		{
			// Protection pour éviter que t'appuie sur ce bouton et qu'il s'exécute avant que la caisse
			// soit sauvée. Ca fait planter le logiciel. C'EST UN PEU UN SKUNX. LE PLUS SIMPLE ET CE BOUTON
			// EST MASQUÉ.

			if (_Frm_Gestion_Clients.Visible == true)
			{
				AnnulerTransmission();
			}
		}

		private void CtrlMessages_Resize(System.Object eventSender, System.EventArgs eventArgs)
		{
			cs.Redimensionne_Controle(eventSender);
			// The panel is shrunk so that its bottom stays 60 pixels above the bottom edge of the
			// main window, and the children are resized again to fit the new height.
			if ((Top + Height) > _Frm_Gestion_Clients.Fenetre_Principale.Height - 60)
			{
				Height = _Frm_Gestion_Clients.Fenetre_Principale.Height - 60 - Top;
				cs.Redimensionne_Controle(eventSender);
				// on redimensionne le contrôle
			}
			// on le centre
			Left = Convert.ToInt32((0.5 * (Convert.ToDouble(_Frm_Gestion_Clients.Width) - Width)) - 12);
			// si la fenêtre est balise HTML pour la carte, on centre en  prenant en compte le décalage
			// passage en position centrale
			if (_Frm_Gestion_Clients.Fenetre_Principale.RadioButton_testeur_HTML.Checked == true)
			{
				Top = Convert.ToInt32(0.5 * (Convert.ToDouble(_Frm_Gestion_Clients.Height) - Height));
			}
			else
			{
				// Without the HTML tester option the panel is centred vertically and moved 8
				// pixels down.
				Top = Convert.ToInt32((0.5 * (Convert.ToDouble(_Frm_Gestion_Clients.Height) - Height)) + 8);
			}
		}

		public void TransmissionLancement()
		{
			// Transmet le camion sur le réseau
			if (_Frm_Gestion_Clients.Fenetre_Principale.latache == null)
			{
				_Frm_Gestion_Clients.TransmissionCamionLancement();
				Transmission_threadee = false;
			}
			else
			{
				// Le thread de transmission est en cours, on attend la fin alors aperçu avant de faire le suivant. 
				// sinon, le programme ne fonctionne pas car il doit y avoir serialisation 
				// sur le résultat card il est unique
				Transmission_threadee = true;
			}
		}

        // en appel principal 
        public async void Transmission_Demarrage()
        {
            // traitement asynchrone simple
            System.Threading.Tasks.Task wait = System.Threading.Tasks.Task.Delay(1);
            // This short delay lets the method return to its caller before the cloud
            // synchronisation starts.
            await wait;

            // Synchronisation du CLOUD avec le LICIVES 
            await _Frm_Gestion_Clients.Executer_Synchro_Cloud();

            // fermeture affichage de l'avancement
            System.Threading.Tasks.Task wait1 = System.Threading.Tasks.Task.Delay(20);
            await wait1;
            // The cancel handler is reused to close the panel once synchronisation ends, but only
            // while the synchro window is still visible.
            this.BtnAnnuler_Click(null, null);
        }

        public void Transmission_Demarrage_tr(int phase,bool relancer_tout)
        {
            // termine l'envoi et ferme la fenêtre d'attente 
            _Frm_Gestion_Clients.Fenetre_Principale.DialogResult_Wait_en_cours = _Frm_Gestion_Clients.DialogResult_Wait;
            // The wait result is copied to the main window before Dispose, because the panel
            // cannot be read after it is disposed.
            this.Dispose();
        }


        /// <summary>
        /// Annule la transmission
        /// </summary>
        /// <remarks></remarks>
        private void AnnulerTransmission()
		{
			// The result is set to Cancel only when ClearWait reports that it succeeded.
			if (_Frm_Gestion_Clients.ClearWait() == true)
			{
				_Frm_Gestion_Clients.DialogResult_Wait_out = DialogResult.Cancel;
			}
		}

        private void VCircularProgressBar1_ValueChanged(object sender, EventArgs e)
        {
            if (this.Fenetre_Frm_Gestion_Clients != null)
            {
                Fenetre_Frm_Gestion_Clients.SetOnglet4(lbl_avancement.Text, VCircularProgressBar1.Value);
            }
        }

        private void VCircularProgressBar1_SetText(string text)
		{
			// The gauge and the label can be updated from a worker thread, so the call is
			// forwarded to the UI thread with Invoke.
			if (VCircularProgressBar1.InvokeRequired == true)
			{
				SetTextCallback d = new SetTextCallback(VCircularProgressBar1_SetText);
				this.Invoke(d, new object[] { text });
			}
			else
			{
				// The text must be an integer string, otherwise Convert throws.
				VCircularProgressBar1.Value = Convert.ToInt32(text);
				lbl_avancement.Text = (String.Format("{0,3:000} {1}", text, "%"));
			}
		}

		public void LblNomRapport_SetText(string text)
		{
			if (lbl_avancement.InvokeRequired == true)
			{
				SetTextCallback d = new SetTextCallback(LblNomRapport_SetText);
				this.Invoke(d, new object[] { text });
			}
			else
			{
				lbl_avancement.Text = text;
				lbl_avancement.Refresh();
			}
		}

		private void lbl_etat_avancement_transmission_TextChanged(System.Object eventSender, System.EventArgs eventArgs)
		{
			// intercepte le titre de la fenêtre et le modifie en direct si besoin 
			if (String.CompareOrdinal(_label_first, lbl_etat_avancement_transmission.Text) != 0)
			{
				_Frm_Gestion_Clients.Fenetre_Principale.Text = lbl_etat_avancement_transmission.Text;
				// si le camion est en erreur, la barre se met en rouge
				if (Strings.Left(lbl_etat_avancement_transmission.Text, 5) == "ERRRE")
				{
					Color couleur = (C_Langue_Interface.Anormal);
					// Set progress font color.
					VCircularProgressBar1.ForeColor = couleur;
				}
				_label_first = lbl_etat_avancement_transmission.Text;
			}


			string chaine_separee;
			string[] v_etat_avancement_first_items;
			int n_etat_avancement_count_items;
			string etat_avancement;
            
            // Segmente la chaine pour piccier les %
            chaine_separee = lbl_etat_avancement_transmission.Text.ToString().Trim();
            v_etat_avancement_first_items = chaine_separee.Split('%');
            n_etat_avancement_count_items = v_etat_avancement_first_items.Length;
            etat_avancement = lbl_etat_avancement_transmission.Text.ToString() + " ";

			// Only a text with exactly two '%' signs (three pieces) takes this path, e.g. "[12] 45
			// % - COPIE % FICHIERS" gives "[12] 45 ", " - COPIE " and " FICHIERS".
			if (n_etat_avancement_count_items == 3)
			{
				// il peut y avoir des chiffres avant à couper
				string[] v_avant = v_etat_avancement_first_items[0].Trim().Split('[');
				int n_avant = v_avant.Length;

				// With a '[' prefix such as "[12] 45", the part after the bracket is kept, so the
				// figure read is "45" rather than the whole head.
				if (n_avant > 1)
				{
					// n_avant = 2 n'a pas d'incidence à ce niveau
					v_etat_avancement_first_items[0] = v_avant[1].Substring(v_avant[1].IndexOf(']') + 1).Trim().ToUpper();
				}

				// le pourcentage peut etre déjà affiché
				string[] v_arriere = v_etat_avancement_first_items[1].Split('-');
				int n_arriere = v_arriere.Length;

				for (int i = 0; i <= Math.Min(n_avant, n_arriere) - 1; i++)
				{
					v_etat_avancement_first_items[i] = v_etat_avancement_first_items[i].Trim();
				}
				if (Information.IsNumeric(v_etat_avancement_first_items[0].Trim()))
				{
					int result = 0;
					// IsNumeric also accepts values that TryParse rejects for Int32, such as
					// decimals or very large numbers; those fall through to the else branch and
					// only the gauge text and label change.
					if (Int32.TryParse(v_etat_avancement_first_items[0].Trim(), out result))
					{
						// The gauge value comes from the figure before the first '%', and the
						// label shows it zero-padded to three digits with the text after the
						// second '%'.
						VCircularProgressBar1.Value = Convert.ToInt32(v_etat_avancement_first_items[0].Trim());
						lbl_avancement.Text = (String.Format("{0,3:000} {1}", v_etat_avancement_first_items[0].Trim(), "%") + " - " + v_etat_avancement_first_items[2].Trim());
					}
					else
					{
						// cas des lettres
						VCircularProgressBar1.Text = v_etat_avancement_first_items[0].Trim();
						lbl_avancement.Text = v_etat_avancement_first_items[2].Trim();
					}
				}
			}
            else
            {
                // exemple [354] TEXTE 230 %
                string[] mots = lbl_etat_avancement_transmission.Text.ToString().Trim().Split(' ');
                foreach (string m in mots)
                {
                    if (Information.IsNumeric(m))
                    {
                        // Nothing is updated while W_Pourcentage is null, so messages arriving
                        // before it exists do not move the gauge.
                        if (Fenetre_Frm_Gestion_Clients.W_Pourcentage != null)
                        {
                            // All spaces are removed, so "[354] TEXTE 230 %" is shown as
                            // "[354]TEXTE230%".
                            dernier_etat_avancement = lbl_etat_avancement_transmission.Text.ToUpper().Trim().Replace(" ", "");
                            Fenetre_Frm_Gestion_Clients.W_Pourcentage.Text = dernier_etat_avancement;
                            int valeur;
                            if (Int32.TryParse(m, out valeur))
                            {
                                VCircularProgressBar1.Value = valeur;
                            }
                            lbl_avancement.Text = etat_avancement.ToUpper().Trim().Replace(" ", "");
                        }

                    }
                }
            }



        }
	}
}
