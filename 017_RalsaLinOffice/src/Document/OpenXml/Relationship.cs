/*
 * Immutable description of one package relationship: the target as written, its type URI, and
 * whether it points outside the package. The type must be non-empty, the target is stored as
 * given, and Clone builds an equal, separate instance.
 */
namespace RalsaLin.Office.Document.OpenXml
{
    using System;


    internal sealed class Relationship
    {
        public Relationship(string target, string type, bool isExternal)
        {
            if (string.IsNullOrEmpty(type))
            {
                throw new ArgumentException(string.Empty, "type");
            }

            Target = target;
            Type = type;
            IsExternal = isExternal;
        }

        public string Target
        {
            get;
            private set;
        }

        public string Type
        {
            get;
            private set;
        }

        public bool IsExternal
        {
            get;
            private set;
        }

        public Relationship Clone()
        {
            return new Relationship(Target, Type, IsExternal);
        }
    }
}
