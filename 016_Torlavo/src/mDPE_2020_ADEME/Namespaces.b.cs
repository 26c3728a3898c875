// Torlavo016.b only: namespaces that its files of mDPE_2020_ADEME import and that declare no type
// anywhere (016.a's Namespaces.cs does not reach another assembly); nothing is used from them.
namespace Mdl_DPE_Module_Communs_Calculs_DPE_Zenlanor { }
