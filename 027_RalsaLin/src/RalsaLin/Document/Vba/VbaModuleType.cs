/*
 * Lists the kinds of VBA module, with Procedural as the zero default.
 */
namespace RalsaLin.Document.Vba
{
    public enum VbaModuleType
    {
        Procedural,
        Document,
        Class,
        Designer,
    }
}
