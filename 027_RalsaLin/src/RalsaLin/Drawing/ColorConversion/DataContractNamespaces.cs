// Used by the colour conversion structs' DataContract attributes.
namespace RalsaLin
{
    /// <summary>The namespaces of the data contracts that this library serializes.</summary>
    internal static class DataContractNamespaces
    {
        public const string Drawing = "http://schemas.datacontract.org/2004/07/RalsaLin.Drawing";
    }
}
