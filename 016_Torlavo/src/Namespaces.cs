// Namespaces that files of this project import (`using`) and from which they use no type: most are
// declared nowhere else in the suite; Torlavo.Controles and Torlavo.ExportExcelCalc are declared only in
// projects built above this one (013/032, 003/015) and hold nothing these files use. Declared empty here
// so that the directives resolve; an empty namespace adds nothing to the built assembly.
namespace CrypIni { }
namespace DAO { }
namespace DG3VTest { }
namespace DGE.Comp_Physique { }
namespace ExcelFinance { }
namespace Fn_LDIAG { }
namespace Garvedex { }
namespace IllegalCharsInFilename { }
namespace Input_Conflit_Dossier { }
namespace Interop.DAO { }
namespace LicIA_UI { }
namespace Light { }
namespace LorbeNex { }
namespace LorbeNex.DPE_2006 { }
namespace LorbeNex.Diagnostic_Technique { }
namespace LorbeNex.Diagnostic_Technique.Handi_Experimentation { }
namespace LorbeNex.Diagnostic_Technique.Handi_Experimentation.Handi_Experimentation { }
namespace Mdl_DPE_Module_Communs_Calculs_DPE_Zenlanor { }
namespace PosteConduite { }
namespace RalsaLin.DAO { }
namespace RalsaLin.DAO.Mdl_Interop.DAO_Factory { }
namespace RalsaLin.Dao { }
namespace RalsaLinExcel { }
namespace Torlavo.Analyse_Fenetres_Communes { }
namespace Torlavo.Applicatif { }
namespace Torlavo.Applis.Interop { }
namespace Torlavo.Applis.Logging { }
namespace Torlavo.Applis.Serialisation { }
namespace Torlavo.Attribut { }
namespace Torlavo.BDDSQLMYBASE { }
namespace Torlavo.BPU_OPC { }
namespace Torlavo.BaseDeDonnee { }
namespace Torlavo.BaseDeDonnees { }
namespace Torlavo.BoiteOutils { }
namespace Torlavo.BoiteOutils.Applicatif { }
namespace Torlavo.CP_Z_DV.Classes { }
namespace Torlavo.ClassesCommunes { }
namespace Torlavo.Classes_base_de_donnees { }
namespace Torlavo.CommonTorlavo { }
namespace Torlavo.Compression { }
namespace Torlavo.Controles { }
namespace Torlavo.Controles.DataGridViewNotification { }
namespace Torlavo.Controles.DatePickerTactile { }
namespace Torlavo.Controles.MonthCalendarTactile { }
namespace Torlavo.Controles.Objects { }
namespace Torlavo.Controles.Ressources { }
namespace Torlavo.DLL_Generale { }
namespace Torlavo.DPE_Envoie_ADEME.Propriétés { }
namespace Torlavo.Donnees { }
namespace Torlavo.ESPACE_DPE { }
namespace Torlavo.EasterEgg { }
namespace Torlavo.EntityFramework.FuncEntityFramework { }
namespace Torlavo.ExportExcelCalc { }
namespace Torlavo.ExportExcelCalc.Calcul_DPE { }
namespace Torlavo.Export_Document { }
namespace Torlavo.Export_Excel { }
namespace Torlavo.Export_PDF { }
namespace Torlavo.FireFox_PDF { }
namespace Torlavo.Flux_Xml { }
namespace Torlavo.Fonction { }
namespace Torlavo.FonctionCrypt { }
namespace Torlavo.FonctionCrypt_V2 { }
namespace Torlavo.Fonction_Administration { }
namespace Torlavo.Fonction_Communes.C_Fonction_Add_In { }
namespace Torlavo.Fonction_Communes.C_Fonction_Div { }
namespace Torlavo.Fonction_Communes.C_Fonction_Dossier { }
namespace Torlavo.Fonction_Communes.C_Fonction_Factures { }
namespace Torlavo.Fonction_Communes.C_Fonction_Message { }
namespace Torlavo.Fonction_Communes.C_Fonction_Metier { }
namespace Torlavo.Fonction_Communes.C_Fonction_OpenXML { }
namespace Torlavo.Fonction_Communes.C_Fonction_Pref_Crypt { }
namespace Torlavo.Fonction_Communes.C_Fonction_string { }
namespace Torlavo.Fonction_Liees_Appli { }
namespace Torlavo.Fonction_Communes.C_Fonction_wb_O_DataGrid { }
namespace Torlavo.Fonction_Communes.C_Lancer_Appli_Externe { }
namespace Torlavo.Fonction_Communes.C_Masquage { }
namespace Torlavo.Fonction_Communes.C_Masquage_Puissance { }
namespace Torlavo.Fonction_Communes.C_Masquage_Puissance3 { }
namespace Torlavo.Fonction_Communes.C_Prevision { }
namespace Torlavo.Fonction_Communes.C_Recupdossier { }
namespace Torlavo.Fonction_Communes.C_Synchro_Message { }
namespace Torlavo.Fonction_Communes.C_TaskBar { }
namespace Torlavo.Fonction_Communes.C_TooltipPerso { }
namespace Torlavo.Fonction_Communes.C_TorlaVoNet { }
namespace Torlavo.Fonction_Communes.C_Trad_C_Liste_Operateurs_DPE_AMIANTE { }
namespace Torlavo.Fonction_Communes.C_Vars_Div { }
namespace Torlavo.Fonction_Communes.C_jours_feries { }
namespace Torlavo.Fonction_Communes.Crypto { }
namespace Torlavo.Fonction_Communes.Outils { }
namespace Torlavo.Fonction_Communes_Visual_Basic_NET { }
namespace Torlavo.Fonction_Internet { }
namespace Torlavo.Fonction_Liees_Appli { }
namespace Torlavo.Fonction_Projet { }
namespace Torlavo.Fonction_Up_Date { }
namespace Torlavo.Fonctions_Communes.Modules_Partagees { }
namespace Torlavo.Fonctions_Dev.Emissions { }
namespace Torlavo.Fonctions_DiversesTorlavo { }
namespace Torlavo.Form_DPE.Classe { }
namespace Torlavo.Form_DPE.Global { }
namespace Torlavo.Form_acceil.UserControl { }
namespace Torlavo.Frame.VueOperation { }
namespace Torlavo.GemBoxPdf { }
namespace Torlavo.GestionImage { }
namespace Torlavo.HelpDate { }
namespace Torlavo.ISuperDV2016 { }
namespace Torlavo.ISuperDV2016.C_Recherche_multiric { }
namespace Torlavo.ISuperDV2016.Envoyer_des_dossiers_vers_le_WEB.Q_Version { }
namespace Torlavo.ISuperDV2016.Gestion_M1179 { }
namespace Torlavo.ISuperDV2016.Mod_WEBPORTAIL_V1 { }
namespace Torlavo.Import_Fichier { }
namespace Torlavo.LibreOffice { }
namespace Torlavo.Linq { }
namespace Torlavo.Logger.Service { }
namespace Torlavo.LorbeNex { }
namespace Torlavo.Manager.Virtualisation { }
namespace Torlavo.MemoryMaped.Models.View { }
namespace Torlavo.ModeleExcel { }
namespace Torlavo.Objets.Gestion_Zones_Cartographiques { }
namespace Torlavo.Outils { }
namespace Torlavo.OutilsADP.Common.BDD.Controlleur { }
namespace Torlavo.Outils_VB { }
namespace Torlavo.Outils_Vb { }
namespace Torlavo.Plugins { }
namespace Torlavo.Properties { }
namespace Torlavo.Rapports.C_Fonction_Rapport { }
namespace Torlavo.Regi { }
namespace Torlavo.SSII { }
namespace Torlavo.ScriptVBN { }
namespace Torlavo.Simplification { }
namespace Torlavo.Structure_DPE { }
namespace Torlavo.Structures { }
namespace Torlavo.TableDIAGNOCOM { }
namespace Torlavo.Theme { }
namespace Torlavo.ToolTorlavoCheckUp { }
namespace Torlavo.TorlavoClasse { }
namespace Torlavo.Torlavo_User { }
namespace Torlavo.Types_personnalises { }
namespace Torlavo.Utilitaire { }
namespace Torlavo.Utilitaire.TypeDossier { }
namespace Torlavo.Virtualisation.Compilation.Common { }
namespace Torlavo.Virtualisation.Configuration { }
namespace Torlavo.Virtualisation.Exports { }
namespace Torlavo.Virtualisation.Objects { }
namespace Torlavo.Virtualisation.Properties { }
namespace Torlavo.Virtualisation.Virtualisation_2012 { }
namespace Torlavo.VisualSetup { }
namespace Torlavo.WS_ADEME { }
namespace Torlavo.generic { }
namespace Torlavo.mDPE_2020_ADEME.LogsHistorique { }
namespace Torlavo.mDPE_2020_ADEME.Tabs { }
namespace TorlavoAdomeBd { }
namespace VDOC_API { }
namespace WindowsApp2 { }
namespace XML_Ralbenex.Commun_XML_Ralbenex.Actions { }
namespace XML_Tchookit { }

// Classes that files import with `using static` and that are declared nowhere else in the suite; nothing of
// them is used. Declared empty (internal) so that the directives resolve.
internal static class C_Fonctions_Autres { }
internal static class C_General_Console { }
internal static class Mdl_Authentification { }
internal static class Mdl_Erreur_Detrompeur { }
internal static class Mdl_Identification { }
internal static class Modulte_GeneriqueFonctions { }
namespace LorbeNex { internal static class Gestion_BD { } }
namespace Torlavo.Controles { internal static class Tools { } }
namespace Torlavo.Fonction_Communes { internal static class Fonction_Commune { } }
namespace Torlavo.VariableGlobals { internal static class Modulte_Liste_Des_Variables_Globales { } }
namespace Torlavo.Virtualisation { internal static class Accueil { } }
namespace Torlavo.Virtualisation { internal static class Form_Envoie_MSI { } }
namespace Torlavo.Virtualisation { internal static class Mdl_CREP_Catalogues { } }
namespace Torlavo.Virtualisation { internal static class volume_Famille_Carrez { } }
namespace Torlavo.Virtualisation.Virtualisation_2012 { internal static class Divers_DPE2012 { } }
namespace Torlavo.Virtualisation.Virtualisation_2012 { internal static class Variables_DPE2012 { } }
