// Namespaces that files of this part name in `using` directives and from which these files use
// nothing: declared empty, so that the directives compile.
namespace Torlavo.StructureDynamique { }
namespace Torlavo.GestionSqlXML { }
namespace Torlavo.lib.Dashboard { }
namespace Torlavo.ObjetsListe { }
namespace Torlavo.Fonction_Graphic { }
namespace Torlavo.Fonction_Rstr { }
namespace Torlavo.Fonction_Carrez { }
namespace Torlavo.Mdl_Ressources { }
namespace Torlavo.Mdl_Validation { }
namespace Torlavo.Mdl_Plan { }
namespace Torlavo.Interface_Utilisateur { }
namespace Torlavo.New_Language_Interpreter { }
namespace Torlavo.Extended_WinForms { }
namespace Torlavo.Toolbox { }
namespace DraviRen.Scene.Elements { }
namespace BibliothequeCG { }

// A class named only by a `using static` line (C_Shape_Text.cs), from which the file uses no member.
namespace Torlavo.Virtualisation { static class V_Projet { internal static class xxV_Donnees { } } }
