/*
 * Attribute for fields that records a manifest resource name and an entry name inside it; it only
 * stores the two strings.
 */
using System;

namespace RalsaLin
{
    [AttributeUsage(AttributeTargets.Field)]
    internal sealed class ManifestResourceInfoAttribute : Attribute
    {
        public string ResourceName { get; }

        public string EntryName { get; }

        public ManifestResourceInfoAttribute(string resourceName, string entryName)
        {
            this.ResourceName = resourceName;
            this.EntryName = entryName;
        }
    }
}
