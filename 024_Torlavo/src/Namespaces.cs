// Namespaces that files of this project import (`using`) and from which they use no type: declared
// empty so that the directives resolve; an empty namespace adds nothing to the built assembly.
namespace Torlavo.StandardBDD { }
