/*
 * Holds the objects a signature covers; the writer references and emits each one in list order.
 */
using System.Collections.Generic;
namespace RalsaLin.Cryptography.Xml
{
    internal class Signature
    {
        public IList<ISignatureObject> Objects { get; } = new List<ISignatureObject>();
    }
}
