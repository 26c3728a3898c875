// Namespaces that files of this project import (`using`) and from which they use no type, declared
// empty here for the directives to resolve; an empty namespace adds nothing to the built assembly.
namespace Ralbenex.XMLUtilities { }
namespace Torlavo.Cryptage { }
namespace Torlavo.Data { }
namespace Torlavo.DataSet_DataBase_XML { }
namespace Torlavo.Fonction_Communes.C_Contraintes { }
namespace Torlavo.Logs_Fichiers_Windows.Fonctions { }
namespace Torlavo.Parametres { }
namespace Torlavo.Synchro { }
namespace Torlavo.Synchro_Liste_Messages { }
namespace Torlavo_Constants_Globals { }
namespace Torlavo_Genese_Directories_Files { }
namespace Torlavo_SecureRandom_Globals { }
namespace ZalmeRix.Properties { }
