// Namespaces that files of this part name in a `using` and from which they use nothing; no part
// declares them with a type that this project can see (Torlavo.mDPEImp stands in 007, which 031
// does not reference), so they are declared here, empty.
namespace Torlavo.Controles.V4 { }
namespace Torlavo.Ressources { }
namespace Torlavo.ExportExcelCalc { }
namespace Torlavo.mDPEImp { }
namespace UnitTest.dpe_neuf { }
