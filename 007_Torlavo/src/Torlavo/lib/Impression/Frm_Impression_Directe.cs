/*
 * Generates quote documents once, when the form is first activated, rather than on load. The
 * Activated handler sets a one-shot flag and, for an independent program, logs project details
 * read from the active document. It then runs lanement_generation on mode_impression_directe_xml
 * and raises FinMessage. lanement_generation creates the quote variables and may add an
 * equivalence-column document. It then creates the quote, generates one document per selected
 * model, and may save images of the first used document. Callers set Mode_programme_independant
 * and the model list before the form is shown, because generation reads them during that first
 * activation.
 */
using System;
using System.Collections.Generic;
using Microsoft.VisualBasic.CompilerServices;
using Torlavo.UEARS.Metier;
using Torlavo.UEARS.Metier.Erreurs;
using Torlavo.UEARS.Metier.GestionDevis;
using Torlavo.UEARS.Metier.GestionFichesExterne;
using Torlavo.UEARS.Metier.TorlavoAdmin;
using Torlavo.UEARS.Metier.GestionXML;
using Torlavo.UEARS.Outils.PhysicalPath;
using Torlavo.UEARS.Services;
using Torlavo.Fonction_Communes;
using Torlavo.Fonction_Communes.Application;
using Torlavo.lib.UEARS.Erreurs;
using Torlavo.MetierDal.DalCreator;
using Torlavo.ModulePrincipal;

namespace Torlavo.lib.Impression
{
    internal partial class Frm_Impression_Directe
    {
        /// <summary>
        /// Parameterless signature for FinMessage, which Activated raises once generation has
        /// returned.
        /// </summary>
        public delegate void FinMessageEventHandler();
        public delegate void MessageEventHandler();

        /// <summary>
        /// Only builds the designer components, so the public fields keep their defaults until the
        /// caller assigns them.
        /// </summary>
        public Frm_Impression_Directe()
        {
            this.InitializeComponent();
        }

        public void Traduction(C_Langues_Logiciel.C_Langue_Logiciel _Langue)
        {
        }

        /// <summary>
        /// Internal entry point for bringing the form to the front from outside the class.
        /// </summary>
        internal void PremierPan()
        {
            this.SetPremierPlan();
        }

        /// <summary>
        /// When true, Activated logs project details to the trace, and the same value goes to every
        /// GenerationDesDocuments call.
        /// </summary>
        public bool Mode_programme_independant;
        /// <summary>
        /// Models to generate; lanement_generation treats a null list as an empty one and produces
        /// no per-model documents.
        /// </summary>
        public List<C_Modeles> mode_impression_directe_xml;
        /// <summary>
        /// Set on the first activation so that later Activated events, for example after focus
        /// returns, do not run generation again.
        /// </summary>
        private bool _generation_lancee = false;

        private void SetPremierPlan()
        {
            // Reading Handle creates the window handle if it does not exist yet; it is passed by
            // reference to the native foreground call, then Activate and BringToFront act within
            // the application.
            IntPtr _Handle = this.Handle;
            UnsafeNativeMethods.SetForegroundWindow(ref _Handle);
            this.Activate();
            this.BringToFront();
        }

        private void Frm_Impression_Activated(object sender, EventArgs e)
        {
            if (_generation_lancee)
            {
                return;
            }
            _generation_lancee = true;
            // Each logged line joins a label with a value, so "nom société :" becomes "nom société
            // : : " followed by variable V_NOM_FDEV_RDEV; the whole block is prefixed with the
            // current time.
            if (Mode_programme_independant == true)
            {
                Cls_tap.TextBox _Text = new Cls_tap.TextBox();
                _Text.Text += "Titre Projet : ";
                _Text.Text += " : " + Cls_tap.Application.ActiveDocument.BuiltInDocumentProperties("Subject");
                _Text.Text += Environment.NewLine;
                _Text.Text += "nom société :";
                _Text.Text += " : " + Cls_tap.Application.ActiveDocument.Variables("V_NOM_FDEV_RDEV").Value();
                _Text.Text += Environment.NewLine;
                _Text.Text += "nom interlocuteur :";
                _Text.Text += " : " + Cls_tap.Application.ActiveDocument.Variables("V_S_NOM_X").Value();
                _Text.Text += Environment.NewLine;
                _Text.Text += "titre projet :";
                _Text.Text += " : " + Cls_tap.Application.ActiveDocument.Variables("V_A_TITRE_PROJET").Value();
                _Text.Text += Environment.NewLine;

                Lib_Principal.writeLine(Lib_Principal.f_getHeureActuelle() + _Text.Text + Environment.NewLine);
            }

            // Generation runs inside Activated, only on the first activation of the form.
            this.Frm_Impression_Message();
            this.lanement_generation(this.mode_impression_directe_xml);
            if (this.AfficherMsg == true)
            {
                this.AfficherMsg = false;
            }
            // The null-conditional call tolerates no subscribers; if lanement_generation throws,
            // FinMessage is not raised, and the flag already set prevents any retry on the next
            // activation.
            this.FinMessage?.Invoke();
        }

        /// <summary>
        /// On close, pending messages are pumped, a garbage collection is forced, then messages are
        /// pumped again; exceptions from DoEvents are logged so that closing continues.
        /// </summary>
        private void Frm_Impression_FormClosed(object sender, System.Windows.Forms.FormClosedEventArgs e)
        {
            this.SetMasqMsg();
            try
            {
                System.Windows.Forms.Application.DoEvents();
            }
            catch (Exception ex)
            {
                Logger.LogException(ex);
            }
            GC.Collect();
            try
            {
                System.Windows.Forms.Application.DoEvents();
            }
            catch (Exception ex)
            {
                Logger.LogException(ex);
            }
        }

        private void Frm_Impression_Load(object sender, System.EventArgs e)
        {
            this.CreationDesControles();
            // The wait cursor is set after the controls are created and stays for the generation
            // that follows on activation.
            System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor;
        }

        bool _affichmsg = false;
        //**********************************SOUS PROGRAMME**********************************
        // création des controles
        private void CreationDesControles()
        {
        }
        // affichage du message
        private void SetAffMsg()
        {
            if (Lib_Principal.isDesktopClassic())
            {
                // Centres the panel in the primary working area: with width 1920 and a panel of
                // 400, Left is 960 - 200 = 760; in the non-classic branch the same case gives 870
                // because of the 110 offset.
                _PnlMsg_Impression_en_cours.Left = System.Windows.Forms.Screen.PrimaryScreen.WorkingArea.Width / 2 - (_PnlMsg_Impression_en_cours.Width / 2);
                _PnlMsg_Impression_en_cours.Top = System.Windows.Forms.Screen.PrimaryScreen.WorkingArea.Height / 2 - (_PnlMsg_Impression_en_cours.Height / 2);
            }
            else
            {
                _PnlMsg_Impression_en_cours.Left = System.Windows.Forms.Screen.PrimaryScreen.WorkingArea.Width / 2 - (_PnlMsg_Impression_en_cours.Width / 2) + 110;
                _PnlMsg_Impression_en_cours.Top = System.Windows.Forms.Screen.PrimaryScreen.WorkingArea.Height / 2 - (_PnlMsg_Impression_en_cours.Height / 2);
            }
            _PnlMsg_Impression_en_cours.Visible = false;
            _PnlMsg_Impression_en_cours.Refresh();
        }
        private void Frm_Impression_Message()
        {
        }
        // masquer le message
        private void SetMasqMsg()
        {
        }

        private void Frm_Impression_FinMessage()
        {
        }

        public bool AfficherMsg
        {
            get
            {
                return true;
            }
            set
            {
            }
        }

        public event FinMessageEventHandler FinMessage;

        public event MessageEventHandler Message;

        internal void lanement_generation(List<C_Modeles> _listes_modeles)
        {
            // The quote variables are created first, before the style scan and before
            // CreationDuDevis, both of which rely on the current quote number.
            ServicesListes.Instance.DevisService.CreationDesVariablesDuDevis(Lib_Principal.Variables_Globales.G_Numero_Devis);

            // Only the "Colonne_EQUIVALENCE" style triggers any work; every other style falls to
            // default and is ignored.
            foreach (string style in C_Globales.ListesStylesUtilises)
            {
                switch (style)
                {
                    case "Colonne_EQUIVALENCE":
                        {
                            // Vérifier si l'onglet existe
                            bool ongletExiste = false;
                            // Existing documents are matched on gestion_menus, and the scan stops
                            // at the first match.
                            foreach (DalMetierDevis _DalMetierDevis in ServicesListes.Instance.DevisService.DevisList.AllDocuments())   // [Abstraction GDV] : CONTENTS_REF.DALMetier
                            {
                                if (_DalMetierDevis.gestion_menus == style)
                                {
                                    ongletExiste = true;
                                    break;
                                }
                            }

                            if (!ongletExiste)
                            {
                                // Outside the classic desktop, a missing equivalence tab is simply
                                // not created.
                                if (Lib_Principal.isDesktopClassic() == true)
                                {
                                    // With quote "D12", tariff "3" and revision "2", the name
                                    // becomes "D12_3_2_QTE_1_DEF_AVT"; the fixed quantity of 1 is
                                    // written into the name.
                                    DalMetierDevis VarDal = new DalMetierDevis("NewDocument", Lib_Principal.Variables_Globales.G_Numero_Devis + "_" +
                                                                    Lib_Principal.Variables_Globales.G_ID_tarif_gen + "_" +
                                                                    Lib_Principal.Variables_Globales.G_Numero_Revision_Devis + "_QTE_1_DEF_AVT", 0);
                                    VarDal.bAddOngletAlaFin = false;
                                    // Content is looked up under "Colonne_EQUIVALENCE_SPO", but
                                    // gestion_menus is then set to the plain style name so the
                                    // existence check above finds this document.
                                    VarDal.Recherche_info_Contenu_forcont("Colonne_EQUIVALENCE_SPO", VarDal.Versionning, null);
                                    // modif 21/10/2020 - la recherche des onglets se sont fait avec gestion_menus et pas dgdm_contenu (cf Executer)
                                    VarDal.gestion_menus = style;
                                    VarDal.Chargement_Information_Contenu_plan();
                                    C_Menu.Ajouter_Documents_aux_listes(VarDal);
                                }
                            }
                            break;
                        }
                    default:
                        break;
                }
            }


            // The quote is created only after the style scan, so any tab added there is already in
            // the document lists.
            ServicesListes.Instance.DevisService.CreationDuDevis(Lib_Principal.Variables_Globales.G_Id_dgdc_devis, Lib_Principal.Variables_Globales.G_Id_dgdm_devis, Lib_Principal.Variables_Globales.G_Indice_Doc);

            foreach (C_Modeles modele_selectionner in _listes_modeles ?? new List<C_Modeles>())
            {
                // A quantity of 5 gives "_QTE_5"; zero or a negative value gives "_MAJ". With
                // folder "R", the name then reads "R_D12_3_2_QTE_5_DEF_AVT".
                string QuantiteString = (modele_selectionner.Quantite > 0) ? "_QTE_" + modele_selectionner.Quantite : "_MAJ";
                ServicesListes.Instance.DevisService.GenerationDesDocuments(modele_selectionner.Repertoire_Dossier + "_" + Lib_Principal.Variables_Globales.G_Numero_Devis + "_" +
                                                                                                                                            Lib_Principal.Variables_Globales.G_ID_tarif_gen + "_" +
                                                                                                                                            Lib_Principal.Variables_Globales.G_Numero_Revision_Devis + QuantiteString + "_DEF_AVT",
                                                                                true,
                                                                                Lib_Principal.Variables_Globales.G_Numero_Version,
                                                                                modele_selectionner.Quantite,
                                                                                Lib_Principal.isDesktopClassic(),
                                                                                this.Mode_programme_independant);
            }

            // Images are saved only when PDFAttach is exactly "1" and the current station
            // identifier is not contained in PDFAttachConfidentiel.
            if (Lib_Principal.Variables_Globales.PDFAttach == "1")
            {
                if (!Lib_Principal.Variables_Globales.PDFAttachConfidentiel.Contains(Lib_Principal.Variables_Globales.G_Identifiant_Station_Courante))
                {
                    // Index 0 means this step expects ListesDocumentsUtilises to hold at least one
                    // entry, and it always works on the first one.
                    ServicesListes.Instance.OpenDocumentsService.Open_Document(C_Globales.ListesDocumentsUtilises[0]);
                    // The suffix is built from that first document's quantity, for example
                    // "_QTE_2_DEF_AVT", while the revision passed is G_Numero_Revision_GC rather
                    // than the quote revision used in the names above.
                    Fonction_Presentation.Sauvegarde_Images_et_contenu(Lib_Principal.Variables_Globales.G_Numero_Devis, Lib_Principal.Variables_Globales.G_Numero_Revision_GC, Lib_Principal.Variables_Globales.G_ID_tarif_gen, "", "_QTE_" + C_Globales.ListesDocumentsUtilises[0].Quantite + "_DEF_AVT", C_Globales.ListesDocumentsUtilises[0].Titre_Feuille, false, true);
                    return;
                }
            }
        }
    }
}
namespace Torlavo.lib.Impression
{
    /// <summary>
    /// Runs a new form as the message loop; since nothing is assigned, Mode_programme_independant
    /// stays false and the null model list generates no per-model documents.
    /// </summary>
    internal sealed class Mdl_Main
    {
        internal static void Main()
        {
            System.Windows.Forms.Application.Run(new Frm_Impression_Directe());
        }
    }
}
