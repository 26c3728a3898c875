// Namespaces and classes that files of this project import (`using`, `using static`) and from which
// these files use nothing: declared empty so that the directives resolve; they add nothing to what
// the files do.
namespace Torlavo.Control_User { }
namespace Torlavo.EXCEL { }
namespace Torlavo.Fonction_Communes.C_Transfert_Variable { }
namespace Torlavo.Fonction_Communes
{
    internal static class C_Traduction { }
    internal static class Outils_Fichiers { }
    internal static class Outils_Generaux { }
    internal static class VisualStructure { }
    internal static class C_General_Ressources { }
    internal static class Outils_Divers { }
    internal static class Recherche_composants { }
    internal static class Traitements_types { }
    internal static class Outils_extraction_Document_Office { }
    internal static class Outils_Word { }
    internal static class Outils_Excel { }
    internal static class Remplissage_Formulaire_Avance { }
    internal static class Remplissage_Formulaire_Simplifier { }
    internal static class Maj_Botanique { }
    internal static class Calculs_Formule { }
    internal static class Maj_Referentiel { }
    internal static class C_Database { }
}
