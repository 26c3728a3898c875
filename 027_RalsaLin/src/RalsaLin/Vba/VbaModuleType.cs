/*
 * VBA module kinds, where Procedural is 0 and the default.
 */
namespace RalsaLin.Vba {
    internal enum VbaModuleType {
        Procedural,
        Document,
        Class,
        Designer,
    }
}
