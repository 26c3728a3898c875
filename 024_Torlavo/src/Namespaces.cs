// Namespaces that files of this project import (`using`) and from which they use no type; declared
// nowhere in the suite. Declared empty here so that the directives resolve; an empty namespace adds
// nothing to the built assembly.
namespace Torlavo.StandardBDD { }
