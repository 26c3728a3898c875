/*
 * Drives the generation, one at a time, of a list of documents. Initialiser sets the list and the
 * index to zero, then Impression_Demarrage starts the current entry. A report entry starts a
 * background print thread stored in latache; an Email entry builds its state page on the spot.
 * Progress comes back through the circular bar's Value, and its ValueChanged handler updates the
 * label. When Value reaches 100 while RapportSuivant is true, the handler moves the index on and
 * starts the next document, or shows the result after the last one. Both buttons either close the
 * parent window or stop the running thread.
 */
using System;
using System.Collections.Generic;
using System.IO;
using System.Threading;
using System.Windows.Forms;
using Microsoft.VisualBasic;
using Microsoft.VisualBasic.CompilerServices;
using Torlavo.Control_Vblend;
using Torlavo.Fonction_Communes;
using Torlavo.FonctionCommunesProUtilities.Fonction_Ressources;
using Torlavo.Ressources;

namespace Torlavo.lib.Impression;

[DesignerGenerated()]
internal partial class CtrlMessagesImpression : UserControl
{
    private List<C_Modeles> liste_des_documents_a_generer;
    /// <summary>
    /// Position of the current document in the list. Only ValueChanged moves it forward, so every
    /// handler reads the same entry until its progress reaches 100.
    /// </summary>
    private int index_liste_des_documents_a_generer;
    private object _Fenetre_parent;
    private C_Rapport_Terrain RapporTerrain;
    private C_Rapport_Administratif RapporAdministratif;
    /// <summary>
    /// Set to true each time a document starts; Email entries clear it so that their forced 100%
    /// does not start another document.
    /// </summary>
    private bool RapportSuivant;
    private C_Sizer cs;
    /// <summary>
    /// Thread returned by the report's CommencerImpressionThread; set back to null once aborted.
    /// </summary>
    private Thread latache;

    public object Fenetre_parent
    {
        get
        {
            return _Fenetre_parent;
        }
        set
        {
            _Fenetre_parent = value;
        }
    }

    public CtrlMessagesImpression()
    {
        InitializeComponent();
    }

    public void Traduction(C_Langues_Logiciel.C_Langue_Logiciel _Langue)
    {
    }

    /// <summary>
    /// Must be called before any other method, with a non-empty list: Impression_Demarrage reads
    /// element 0 without checking the count.
    /// </summary>
    public void Initialiser(List<C_Modeles> _liste_des_documents_a_generer)
    {
        index_liste_des_documents_a_generer = 0;
        liste_des_documents_a_generer = _liste_des_documents_a_generer;

        Impression_Demarrage();
    }

    /// <summary>
    /// Closes whichever of the two parent window types is set; any other parent, or null, leaves
    /// the window open.
    /// </summary>
    private void BtnAnnuler_Click(object sender, EventArgs e)
    {
        if (Fenetre_parent is Frm_Impression)
            (Fenetre_parent as Frm_Impression).Close();
        if (Fenetre_parent is Fen_Produire_Des_Documents)
            (Fenetre_parent as Fen_Produire_Des_Documents).Close();
    }

    /// <summary>
    /// AfficherImpression already stops the thread, so this second call finds latache null and does
    /// nothing.
    /// </summary>
    private void Btn_afficherWord_Click(object sender, EventArgs e)
    {
        AfficherImpression();
        Arreter_le_tread_impression();
    }

    private void CtrlMessages_Resize(object sender, EventArgs e)
    {
        // mise à jour du sizer lors du resize
        cs.Redimensionne_Controle(this);
    }

    /// <summary>
    /// Only acts when the text changes on a worker thread: the same text is set again on the UI
    /// thread through Invoke. On the UI thread the handler does nothing.
    /// </summary>
    private void LblNomRapport_TextChanged(object sender, EventArgs e)
    {
        if (this.InvokeRequired == true)
        {
            this.Invoke(new Action<string>(LblNomRapport_SetText), new object[] { LblNomRapport.Text });
            return;
        }
    }

    /// <summary>
    /// Restarts the document at the current index without resetting it to zero.
    /// </summary>
    public void ImpressionLancement()
    {
        Impression_Demarrage();
    }

    internal void Impression_Demarrage()
    {
        RapportSuivant = true;

        int percentComplete;

        // controle que le rapport à mettre en route admi ou terain
        if (liste_des_documents_a_generer[index_liste_des_documents_a_generer].TypeReel == E_Type_Reel.Rapport)
        {
            // Only Gestion and Conception start a thread; any other project type leaves latache as
            // it was.
            switch (liste_des_documents_a_generer[index_liste_des_documents_a_generer].TypeDeChantierEnnum)
            {
                case E_TypeDeChantier.Gestion:
                    {
                        RapporAdministratif = new C_Rapport_Administratif();
                        RapporAdministratif.Nom_Rapport = liste_des_documents_a_generer[index_liste_des_documents_a_generer].Nom;

                        // DonneesSelectionnees goes through the VB integer conversion, which
                        // throws if the value cannot be read as a number.
                        latache = RapporAdministratif.CommencerImpressionThread(Conversions.ToInteger(liste_des_documents_a_generer[index_liste_des_documents_a_generer].DonneesSelectionnees), liste_des_documents_a_generer[index_liste_des_documents_a_generer].Check_File_Docx, liste_des_documents_a_generer[index_liste_des_documents_a_generer].Impression_PDF);

                        break;
                    }

                case E_TypeDeChantier.Conception:
                    {
                        RapporTerrain = new C_Rapport_Terrain();
                        RapporTerrain.Nom_Rapport = liste_des_documents_a_generer[index_liste_des_documents_a_generer].Nom;

                        latache = RapporTerrain.CommencerImpressionThread(Conversions.ToInteger(liste_des_documents_a_generer[index_liste_des_documents_a_generer].DonneesSelectionnees), liste_des_documents_a_generer[index_liste_des_documents_a_generer].Check_File_Docx, liste_des_documents_a_generer[index_liste_des_documents_a_generer].Impression_PDF);

                        break;
                    }
            }
        }

        // Email entries are generated synchronously here, with no worker thread.
        if (liste_des_documents_a_generer[index_liste_des_documents_a_generer].TypeReel == E_Type_Reel.Email)
        {
            // pour arreter la prochaine impression
            RapportSuivant = false;
            // impression de L etats
            if (fr.Impression.Word.C_Impression_Word.RetournePageEtat(liste_des_documents_a_generer[index_liste_des_documents_a_generer]) != null)
            {
                C_PageEtat _etat = fr.Impression.Word.C_Impression_Word.RetournePageEtat(liste_des_documents_a_generer[index_liste_des_documents_a_generer]);
                {
                    var withBlock = _etat;
                    // Word states are always A4, portrait or landscape according to Landscape;
                    // Excel states keep their own orientation and Format_de_l_etat_excel.
                    if (withBlock.Est_un_document_excel == false)
                    {
                        if (withBlock.Landscape == false)
                            withBlock.Generer_Etat(Document, ModPrinc.Getpath_et_ss_path(C_Ressources.PathTempAffichage), withBlock.Est_un_document_excel, withBlock.Est_un_publipostage, false, E_Format_de_Papier.A4);
                        else
                            withBlock.Generer_Etat(Document, ModPrinc.Getpath_et_ss_path(C_Ressources.PathTempAffichage), withBlock.Est_un_document_excel, withBlock.Est_un_publipostage, true, E_Format_de_Papier.A4);
                    }
                    else
                        withBlock.Generer_Etat(Document, ModPrinc.Getpath_et_ss_path(C_Ressources.PathTempAffichage), withBlock.Est_un_document_excel, withBlock.Est_un_publipostage, withBlock.Landscape, withBlock.Format_de_l_etat_excel);
                }

                percentComplete = 100;

                lbl_avancement.Text = "Avancement: 100%";

                // Setting 100 raises ValueChanged, but RapportSuivant is false here, so no next
                // document is started.
                VCircularProgressBar1.Value = percentComplete;
                if (VCircularProgressBar1.Value == 100)
                    Arreter_le_tread_impression();
            }
        }

        // Resets the bar for the next document; this also raises ValueChanged with a value of 0.
        VCircularProgressBar1.Value = 0;
    }

    private void AnnulerImpression()
    {
        // annulation de la mise à disposition de la Base aux clients
        JALRIBEX_DISTRIBASE.SetNonTravail();

        // annulation de la destruction de document après envoi mail
        foreach (C_Modeles modèles in liste_des_documents_a_generer)
        {
            if (modèles.Mode_envoi_par_mail == true)
                if (File.Exists(modèles.Info_Nom_fichier_genere))
                    File.Delete(modèles.Info_Nom_fichier_genere);
        }

        if (this.InvokeRequired)
        {
            Invoke(new Action(() =>
            {
                (Parent.Parent.Parent as Fen_Produire_Des_Documents).Close();
            }));
        }
        else
        {
            (Parent.Parent.Parent as Fen_Produire_Des_Documents).Close();
        }
    }

    /// <summary>
    /// The null check makes repeated calls harmless; the base is released only when a thread is
    /// present.
    /// </summary>
    private void Arreter_le_tread_impression()
    {
        // arreter le tread
        // en de tache
        if (latache is object)
        {
            // relachenement de la base si en cour
            JALRIBEX_DISTRIBASE.SetNonTravail();
            latache.Abort();
            latache = null;
        }
    }

    /// <summary>
    /// Stops the thread before RetournerLaBonneFenetreOffice shows the current entry's Office
    /// window.
    /// </summary>
    private void AfficherImpression()
    {
        // arreter le tread
        Arreter_le_tread_impression();

        // affiche et enlever les fenetres parents
        liste_des_documents_a_generer[index_liste_des_documents_a_generer].RetournerLaBonneFenetreOffice();
    }

    private void LblNomRapport_SetText(string text)
    {
        LblNomRapport.Text = text;
    }

    private void VCircularProgressBar1_ValueChanged(object sender, EventArgs e)
    {
        // For an Email entry the bar shows its own percentage, with the single document counting
        // as the whole.
        if (liste_des_documents_a_generer[index_liste_des_documents_a_generer].TypeReel == E_Type_Reel.Email)
        {
            lbl_avancement.Text = "Avancement: " + VCircularProgressBar1.Value.ToString() + "%";
        }
        else
        {
            // The bar's value is divided by the number of documents, so with 4 documents a value
            // of 50 shows 12% and a value of 100 shows 25%. Math.Max keeps the divisor at 1 or
            // more when the list is empty.
            lbl_avancement.Text = "Avancement: " + Conversions.ToString(Conversion.Int(VCircularProgressBar1.Value / Math.Max(liste_des_documents_a_generer.Count, 1))) + "%";
        }

        // controle du tour pour les rapport à la suite
        if (RapportSuivant == true)
        {
            if (VCircularProgressBar1.Value == 100)
            {
                // Example with 3 documents: at index 1, 1+1 < 3, so index 2 starts; at index 2, 3
                // < 3 fails, so the result is shown instead.
                if (index_liste_des_documents_a_generer + 1 < liste_des_documents_a_generer.Count)
                {
                    index_liste_des_documents_a_generer += 1;
                    Impression_Demarrage();
                }
                else
                {
                    AfficherImpression();
                }
            }
        }
    }
}
