using System;
using System.Collections.Generic;
using System.IO;
using System.Threading;
using Torlavo.Fonction_Communes;

namespace Torlavo.lib.Impression
{
    /// <summary>
    /// The report generators that the progress control (CtrlMessagesImpression) starts for each document:
    /// the office's (C_Rapport_Administratif) and the field's (C_Rapport_Terrain), both on C_Rapport_Commun.
    /// A report is named by its model (Nom_Rapport, looked up in the window's list of that part); on its own
    /// thread it copies the model into the dossier's folder,
    /// converts it to PDF when asked, keeps the Word file when asked, then sets the control's progress to 100,
    /// which starts the next document.
    /// </summary>
    internal abstract class C_Rapport_Dossier : C_Rapport_Commun
    {
        internal string Nom_Rapport;

        protected abstract List<C_Modeles> Modeles { get; }

        protected abstract bool Champs_terrain { get; }

        /// <summary>The progress control that started the report.</summary>
        private CtrlMessagesImpression _ctrl;

        internal Thread CommencerImpressionThread(int _No, bool docx, bool pdf)
        {
            _ctrl = Mdl_Variables._CtrlMessagesImpression;
            var tache = new Thread(() => Imprimer(_No, docx, pdf)) { IsBackground = true, Name = "Impression " + Nom_Rapport };
            tache.SetApartmentState(ApartmentState.STA);
            tache.Start();
            return tache;
        }

        private void Imprimer(int _No, bool docx, bool pdf)
        {
            Mdl_Variables_Impression.Lbl_SetTextCallback_avencement(Nom_Rapport);
            try
            {
                C_Modeles modele = Modeles?.Find(m => m.Nom == Nom_Rapport);
                Mdl_Main_Impression.Chargement_du_dossier_administratif(_No);
                var dossier = Mdp_Environnement_Logiciel.Ref_Variables_programme;
                string document = Path.Combine(dossier.Dossier_Client_Repertoire_racine, dossier.Dossier_Client_Sous_Repertoire,
                    Nom_Rapport + Path.GetExtension(modele?.CheminFichier ?? ""));
                if (modele == null || !Mdl_Impression_diverses.Creer_document_a_generer(modele.CheminFichier, ref document, Champs_terrain, modele))
                    throw new FileNotFoundException("Modèle de rapport introuvable : " + Nom_Rapport, modele?.CheminFichier);
                if (pdf)
                {
                    object[] ouverture = Mdl_Conversion_PDF_Fn.Generer_pdf_tr_1_Initialisation(new object[0]);
                    try
                    {
                        Mdl_Conversion_PDF_Fn.Generer_pdf_tr_2_Conversion(document, Path.ChangeExtension(document, ".pdf"), ouverture);
                    }
                    finally
                    {
                        Mdl_Conversion_PDF_Fn.Generer_Pdf_tr_3_Fin(ouverture, 1);
                    }
                }
                if (!docx) File.Delete(document);
            }
            catch (Exception ex)
            {
                Mdl_Variables_Impression.Erreur_impression_ou_anulation = true;
                Mdl_Debug.Message_erreur(ex.Message, ex);
            }
            Avancement(100);
        }

        /// <summary>Sets the progress control's bar, on the control's thread.</summary>
        private void Avancement(int _pourcentage)
        {
            CtrlMessagesImpression ctrl = _ctrl;
            if (ctrl != null && !ctrl.IsDisposed)
                ctrl.BeginInvoke(new Action(() => ctrl.VCircularProgressBar1.Value = _pourcentage));
        }
    }

    internal class C_Rapport_Administratif : C_Rapport_Dossier
    {
        protected override List<C_Modeles> Modeles => Mdl_Variables.ListedesModelesAdmin;
        protected override bool Champs_terrain => false;
    }

    internal class C_Rapport_Terrain : C_Rapport_Dossier
    {
        protected override List<C_Modeles> Modeles => Mdl_Variables.ListedesModelesTerrain;
        protected override bool Champs_terrain => true;
    }
}
