// Torlavo016.b only: namespaces that its files import (`using`) and that declare no type in this project
// or in those it references (016.a's Namespaces.cs does not reach another assembly: an empty namespace
// is not in an assembly's metadata); nothing is used from them. Declared empty so that the directives resolve.
namespace Core { }
namespace Input_Conflit_Dossier { }
namespace LorbeNex.DPE_2012 { }
namespace Mdl_DPE_Module_Communs_Calculs_DPE_Zenlanor { }
namespace PosteConduite { }
namespace RalsaLin.DAO { }
namespace RalsaLin.DAO.Mdl_Interop.DAO_Factory { }
namespace RalsaLin.Dao { }
namespace RalsaLin.Dao.C_RensanorV3 { }
namespace Torlavo.Administratif { }
namespace Torlavo.BDD.MySQL { }
namespace Torlavo.BPU_OPC { }
namespace Torlavo.BatchMode { }
namespace Torlavo.Browsing { }
namespace Torlavo.Classes.classe { }
namespace Torlavo.Classes_base_de_donnees { }
namespace Torlavo.Controles.DataGridViewNotification { }
namespace Torlavo.Controles.DatePickerTactile { }
namespace Torlavo.Controles.MonthCalendarTactile { }
namespace Torlavo.ControlesAdemePourDpe { }
namespace Torlavo.ControlesModif { }
namespace Torlavo.DPE.Partage { }
namespace Torlavo.DPE.Partage.Contrats { }
namespace Torlavo.DPE.Partage.Enums { }
namespace Torlavo.DPE.Partage.Text { }
namespace Torlavo.DataAccess { }
namespace Torlavo.Donnees.Sauvegarde.Partielle { }
namespace Torlavo.Environnement { }
namespace Torlavo.ExportExcelCalc { }
namespace Torlavo.ExtensionsDisposable { }
namespace Torlavo.Facturation { }
namespace Torlavo.File { }
namespace Torlavo.Flux_Xml { }
namespace Torlavo.FonctionCrypt { }
namespace Torlavo.FonctionCrypt_V2 { }
namespace Torlavo.Fonction_Administration { }
namespace Torlavo.Fonction_Communes.C_Excel { }
namespace Torlavo.Fonction_Communes.C_Fonction_Add_In { }
namespace Torlavo.Fonction_Communes.C_Fonction_Agenda { }
namespace Torlavo.Fonction_Communes.C_Fonction_Arrondi { }
namespace Torlavo.Fonction_Communes.C_Fonction_Calcul_Performance_Batiment { }
namespace Torlavo.Fonction_Communes.C_Fonction_Delete_Dossier_Signe_ou_dans_cloud { }
namespace Torlavo.Fonction_Communes.C_Fonction_Div { }
namespace Torlavo.Fonction_Communes.C_Fonction_Dossier { }
namespace Torlavo.Fonction_Communes.C_Fonction_Excel { }
namespace Torlavo.Fonction_Communes.C_Fonction_Export_excel { }
namespace Torlavo.Fonction_Communes.C_Fonction_Factures { }
namespace Torlavo.Fonction_Communes.C_Fonction_Import_Excel { }
namespace Torlavo.Fonction_Communes.C_Fonction_Import_csv { }
namespace Torlavo.Fonction_Communes.C_Fonction_Ini { }
namespace Torlavo.Fonction_Communes.C_Fonction_MaJ_Base_Installation { }
namespace Torlavo.Fonction_Communes.C_Fonction_Message { }
namespace Torlavo.Fonction_Communes.C_Fonction_Metier { }
namespace Torlavo.Fonction_Communes.C_Fonction_OpenXML { }
namespace Torlavo.Fonction_Communes.C_Fonction_Pref_Crypt { }
namespace Torlavo.Fonction_Communes.C_Fonction_Prevision_Etat_Paiement { }
namespace Torlavo.Fonction_Communes.C_Fonction_string { }
namespace Torlavo.Fonction_Communes.C_Fonction_wb_O_DataGrid { }
namespace Torlavo.Fonction_Communes.C_Lancer_Appli_Externe { }
namespace Torlavo.Fonction_Communes.C_Masquage { }
namespace Torlavo.Fonction_Communes.C_Masquage_Puissance { }
namespace Torlavo.Fonction_Communes.C_Masquage_Puissance3 { }
namespace Torlavo.Fonction_Communes.C_Mod_SAP_Perfodpe_V1 { }
namespace Torlavo.Fonction_Communes.C_Multi_Dossiers { }
namespace Torlavo.Fonction_Communes.C_Prevision { }
namespace Torlavo.Fonction_Communes.C_Recupdossier { }
namespace Torlavo.Fonction_Communes.C_Rib { }
namespace Torlavo.Fonction_Communes.C_Rib_instance { }
namespace Torlavo.Fonction_Communes.C_Synchro_Message { }
namespace Torlavo.Fonction_Communes.C_TaskBar { }
namespace Torlavo.Fonction_Communes.C_TooltipPerso { }
namespace Torlavo.Fonction_Communes.C_TorlaVoNet { }
namespace Torlavo.Fonction_Communes.C_Trad_C_Liste_Operateurs_DPE_AMIANTE { }
namespace Torlavo.Fonction_Communes.C_jours_feries { }
namespace Torlavo.Fonction_Communes.Classes { }
namespace Torlavo.Fonction_Communes.Informations_Client_Beneficiaire { }
namespace Torlavo.Fonction_Communes.Mdl_Vars_Divs { }
namespace Torlavo.Fonction_Communes_Visual_Basic_NET { }
namespace Torlavo.Fonction_DATA_Access_Layer { }
namespace Torlavo.Fonction_DATA_Access_Layer.Database { }
namespace Torlavo.Fonction_Fichier { }
namespace Torlavo.Fonction_Internet { }
namespace Torlavo.GestionOutils { }
namespace Torlavo.ISuperDV2016 { }
namespace Torlavo.ISuperDV2016.C_Recherche_multiric { }
namespace Torlavo.ISuperDV2016.Envoyer_des_dossiers_vers_le_WEB.Q_Version { }
namespace Torlavo.ISuperDV2016.Gestion_M1179 { }
namespace Torlavo.ISuperDV2016.Mod_ANOMALIE_TRANSFERT_V1 { }
namespace Torlavo.ISuperDV2016.Mod_ENVOYER_des_dossiers_STRUCTURE_V1 { }
namespace Torlavo.ISuperDV2016.Mod_WEBPORTAIL_V1 { }
namespace Torlavo.Interface.Mobile.ModeleMobileBdD { }
namespace Torlavo.Interface.Mobile.Modules { }
namespace Torlavo.Logger.Service { }
namespace Torlavo.Logs { }
namespace Torlavo.Models { }
namespace Torlavo.ModuleAssainissementCollectif.DataModel { }
namespace Torlavo.ModuleClimatisation { }
namespace Torlavo.ModuleCommun.Business.Cacheuse { }
namespace Torlavo.ModuleCommun.DAO_Entrees { }
namespace Torlavo.ModuleCommun.Data.Xml { }
namespace Torlavo.ModuleCommun.DataModel.Rapport { }
namespace Torlavo.ModuleCommun.DataModel.Rapport.conclusion.GeneriqueUser { }
namespace Torlavo.ModuleCommun.EmailHandler { }
namespace Torlavo.ModuleCommun.VariablesGlobales { }
namespace Torlavo.ModuleCommun.XML { }
namespace Torlavo.ModuleCommun.classe { }
namespace Torlavo.ModuleDiagnostiqueurDPE.Code.DataModel.TLoiMalloryTypes { }
namespace Torlavo.ModuleLDecent.DataModel { }
namespace Torlavo.OutilsADP.Common.BDD.Controlleur { }
namespace Torlavo.Properties { }
namespace Torlavo.Rapports.C_Fonction_Rapport { }
namespace Torlavo.Rapports.ViewerRapport { }
namespace Torlavo.Rendu_ADEME_DPE.Classes { }
namespace Torlavo.ScriptVBN { }
namespace Torlavo.Specialisation.DPE_Neuf { }
namespace Torlavo.Structures { }
namespace Torlavo.ToolTorlavoCheckUp { }
namespace Torlavo.Torlavo_OR { }
namespace Torlavo.Virtualisation.Devis { }
namespace Torlavo.Virtualisation.Dossier_IO { }
namespace Torlavo.Virtualisation.Facturation { }
namespace Torlavo.Virtualisation.Fonction { }
namespace Torlavo.Webservices { }
namespace Torlavo.XmlPlugins { }
namespace Torlavo.code.calcul { }
namespace TorlavoDPE.Helpers { }
// Classes named only by a `using static` line of a 016.b file (Liste, Mdl_000_Virtualiser_Champs_Module,
// Mdl_Conversion_Champs_Operateurs, M_Internet), declared nowhere else, from which nothing is used.
namespace Formulaire_Torlavo_Ademe { internal static class F_General { } }
namespace Rapport { internal static class Mdl_001_Editeur_Hub { } }
namespace Torlavo.Virtualisation { internal static class Dossier { } }
namespace Torlavo.Fonction_Communes
{
    internal static class Mdl_Fonction_Torlavo { }
    internal static class Mdl_Fonction { }
    internal static class Mdl_DotNet_Rappatrier { }
    internal static class Mdl_Fonction_outils { }
    internal static class Mdl_Fonction_Dates { }
    internal static class Mdl_Fonction_Windows { }
    internal static class Mdl_Fonction_Formulaire { }
    internal static class Mdl_Fonction_Traitements_Chaines { }
    internal static class Mdl_Fonction_Te { }
    internal static class Mdl_Fonction_Regional { }
    internal static class Mdl_Fonction_Liens { }
    internal static class Mdl_Fonction_Message { }
    internal static class Mdl_Fonction_Regional_MDI { }
    internal static class Mdl_Fonction_Systeme { }
    internal static class Mdl_toolbox_Dot_Net { }
    internal static class Mdl_toolbox_juridique { }
    internal static class Mdl_Manipulation_Interne_Quete_et_Connexion { }
    internal static class Mdl_Torlavo_Definition_Variables_Globales_Dot_NET { }
    internal static class Mdl_Toolbox_connexions { }
}
