using System.Windows.Forms;
using Microsoft.VisualBasic;
using Microsoft.VisualBasic.CompilerServices;
using VB = Microsoft.VisualBasic;
using static Torlavo.Fonction_Communes.C_Traduction;
using static Torlavo.Fonction_Communes.Outils_Fichiers;
using static Torlavo.Fonction_Communes.Outils_Generaux;
using static Torlavo.Fonction_Communes.VisualStructure;
using static Torlavo.Fonction_Communes.C_General_Ressources;
using static Torlavo.Fonction_Communes.Outils_Divers;
using Microsoft.SqlServer.Server;
using static Torlavo.Fonction_Communes.Recherche_composants;
using static Torlavo.Fonction_Communes.Traitements_types;
using static Torlavo.Fonction_Communes.Outils_extraction_Document_Office;
using static Torlavo.Fonction_Communes.Outils_Word;
using static Torlavo.Fonction_Communes.Outils_Excel;
using VIBlend.Utilities;
using Torlavo.Fonction_Communes.C_Transfert_Variable;
using static Torlavo.Fonction_Communes.Remplissage_Formulaire_Avance;
using static Torlavo.Fonction_Communes.Remplissage_Formulaire_Simplifier;
using static Torlavo.Fonction_Communes.Maj_Botanique;
using static Torlavo.Fonction_Communes.C_Langues_Logiciel;
using Serilog;
using static Torlavo.Fonction_Communes.Calculs_Formule;
using static Torlavo.Fonction_Communes.Maj_Referentiel;
using static Torlavo.Fonction_Communes.C_Database;
using System.Data.SqlTypes;
using System.Windows.Controls;

using Key = System.Windows.Input.Key;
using System.Drawing.Drawing2D;
using System.Management;
using Torlavo.EXCEL;

namespace Torlavo.Odm
{
    internal partial class Frm_Gestion_Operateurs : System.Windows.Forms.Form
    {
        /// <summary>
        /// Starts false; it stays false until something in the form sets it.
        /// </summary>
        private bool _formLoaded = false;
        /// <summary>
        /// Left null until something in the form assigns it.
        /// </summary>
        internal string reponse_texte;
    }
}
