using System;
namespace External.Office.Common.Translator
{
    internal abstract class BinaryDocument : IVisitable
    {
        public abstract void Convert<T>(T mapping);
    }
}
