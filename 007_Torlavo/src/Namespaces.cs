// Namespaces that files of this project import (`using`) and from which they use no type (RalsaLin.DAO and
// Torlavo.ExportExcelCalc are otherwise only empty or in projects built above this one). Declared empty here so
// that the directives resolve; an empty namespace adds nothing to the built assembly.
namespace Access { }
namespace Interop.Word { }
namespace Interop.WORD { }
namespace iTextSharp.text.log { }
namespace Modele_Name_Rapport_Final { }
namespace NHunspell { }
namespace RalsaLin.DAO { }
namespace RalsaLin.Globals { }
namespace RalsaLin.Word { }
namespace RealEstate.Model.Build { }
namespace RealEstate.TablesDefinitions.Enums._Impression { }
namespace Recouvrement_Torlavo { }
namespace ServeurCOM { }
namespace StringProtection { }
namespace Systemes_Gestion_docs { }
namespace TorlavoAcces { }
namespace Torlavo_desktop { }
namespace Torlavo.BdtTorlavoManager.Services { }
namespace Torlavo.Classes { }
namespace Torlavo.Data.Common_partagees { }
namespace Torlavo.Data.Services { }
namespace Torlavo.Donnee { }
namespace Torlavo.ExportExcelCalc { }
namespace Torlavo.FonctionCommunesProUtilities.Fonction_Ressources { }
namespace Torlavo.Fonction_Communes.Application { }
namespace Torlavo.Fonction_Dev { }
namespace Torlavo.Interface.Formulaire { }
namespace Torlavo.InterfaceUtilisateur { }
namespace Torlavo.Maplex { }
namespace Torlavo.Method_BD { }
namespace Torlavo.MetierDal.DalCreator { }
namespace Torlavo.ModulePrincipal { }
namespace Torlavo.Msg_Forme { }
namespace Ressources.Imp.IMPRESSION { }
namespace Torlavo.Ressources.Imp { }
namespace Torlavo.UEARS.Metier.Erreurs { }
namespace Torlavo.UEARS.Metier.GestionDevis { }
namespace Torlavo.UEARS.Metier.GestionFichesExterne { }
namespace Torlavo.UEARS.Metier.GestionXML { }
namespace Torlavo.UEARS.Metier.TorlavoAdmin { }
namespace Torlavo.UEARS.Outils.PhysicalPath { }
namespace Torlavo.UEARS.Services { }
namespace Torlavo.UICommon.Exceptions { }
namespace Torlavo.WebView.Rensanor { }
namespace Torlavo.lib.Civil { }
namespace Torlavo.lib.Comment { }
namespace Torlavo.lib.Compolab.Mdl_Remises { }
namespace Torlavo.lib.Configurations { }
namespace Torlavo.lib.Dev { }
namespace Torlavo.lib.Document.Mdl_Reperage_Image.Illustration { }
namespace Torlavo.lib.Facturation { }
namespace Torlavo.lib.Font { }
namespace Torlavo.lib.Generale { }
namespace Torlavo.lib.Icons { }
namespace Torlavo.lib.ImportExport { }
namespace Torlavo.lib.Impression.Classe_Imp { }
namespace Torlavo.lib.Impression.Mail { }
namespace Torlavo.lib.Langue { }
namespace Torlavo.lib.Ressources.Properties { }
namespace Torlavo.lib.Systeme { }
namespace Torlavo.lib.TblEleveEtudiant { }
namespace Torlavo.lib.UEARS.Erreurs { }
namespace Torlavo.lib.Virtual { }
namespace Torlavo.mContratPubli { }
namespace Torlavo.mDAO { }
namespace Torlavo.mDao { }
namespace Torlavo.mFormulaire { }
namespace Torlavo.mGed { }
namespace Torlavo.mLog { }
namespace Torlavo.mSession { }
namespace Torlavo.mSql { }
namespace VIBLib { }

// Classes named only by `using static` lines, from which the files use no member.
namespace WindowsApp2 { static class Torlavo_Admin { } static class Log { } }
namespace Torlavo.lib.Impression { static class Globals_0_Variables { } }
namespace Torlavo.ExportExcelCalc { static class WS_Excel { } }
namespace Interop.Office { static class WS_Ouvrir_Ext { } static class TorlavoOfficeLib { } }
namespace Torlavo.UICommon { static class L_static_login { } }
