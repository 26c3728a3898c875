using System.IO;
using Torlavo.Fonction_Communes;

// What the progress control (CtrlMessagesImpression) names for the documents sent by mail: the état page of
// such a document, the paper formats, the temporary display folder, and the base put at the clients' disposal
// while a document is produced.
namespace fr.Impression.Word
{
    internal static class C_Impression_Word
    {
        /// <summary>
        /// The état page to generate for a document sent by mail. None is found, so the mail branch
        /// generates nothing.
        /// </summary>
        internal static Torlavo.lib.Impression.C_PageEtat RetournePageEtat(C_Modeles _modele)
        {
            return null;
        }
    }
}

namespace Torlavo.lib.Impression
{
    internal enum E_Format_de_Papier { A4, A3 }

    /// <summary>An état page (a document generated from the data of a mail): its layout, and its generation.</summary>
    internal class C_PageEtat
    {
        internal bool Est_un_document_excel;
        internal bool Est_un_publipostage;
        internal bool Landscape;
        internal E_Format_de_Papier Format_de_l_etat_excel;

        internal void Generer_Etat(object _document, string _repertoire, bool _excel, bool _publipostage, bool _paysage, E_Format_de_Papier _format)
        {
        }
    }

    internal static class ModPrinc
    {
        /// <summary>The folder given, created when missing, with its closing separator.</summary>
        internal static string Getpath_et_ss_path(string _repertoire)
        {
            Directory.CreateDirectory(_repertoire);
            return _repertoire.TrimEnd(Path.DirectorySeparatorChar) + Path.DirectorySeparatorChar;
        }
    }

    internal static class C_Ressources
    {
        /// <summary>The temporary folder of the documents shown before they are sent.</summary>
        internal static string PathTempAffichage => Path.Combine(Path.GetTempPath(), "TORLAVO", "Affichage");
    }

    /// <summary>The clients' base, put at their disposal (en travail) while documents are produced.</summary>
    internal static class JALRIBEX_DISTRIBASE
    {
        internal static bool En_travail;

        internal static void SetNonTravail()
        {
            En_travail = false;
        }
    }

    internal partial class CtrlMessagesImpression
    {
        /// <summary>The document that an état page is generated into (the mail branch of Impression_Demarrage).</summary>
        private object Document;
    }
}
