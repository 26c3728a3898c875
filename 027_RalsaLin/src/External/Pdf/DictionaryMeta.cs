/*
 * Builds a lookup from key strings to the metadata attached to them. A class declares public
 * static string fields marked with KeyInfoAttribute, and DictionaryMeta reads those fields by
 * reflection once, pairing each field's string value with a KeyDescriptor copied from its
 * attribute. KeysBase.CreateMeta is a shorthand for that constructor, and lookups then go through
 * the DictionaryMeta indexer by key string.
 */
using System;
using System.Collections.Generic;
using System.Reflection;

namespace External.Pdf
{
    internal sealed class KeyInfoAttribute : System.Attribute
    {
        KeyType entryType;
        Type objectType;
        /// <summary>
        /// Every constructor that takes no version leaves this value, so keys declared without one
        /// report version "1.0".
        /// </summary>
        string version = "1.0";
        string fixedValue;

        public KeyInfoAttribute() { }

        public KeyInfoAttribute(KeyType keyType)
        {
            this.KeyType = keyType;
        }

        public KeyInfoAttribute(string version, KeyType keyType)
        {
            this.version = version;
            this.KeyType = keyType;
        }

        public KeyInfoAttribute(KeyType keyType, Type objectType)
        {
            this.KeyType = keyType;
            this.objectType = objectType;
        }

        public KeyInfoAttribute(string version, KeyType keyType, Type objectType)
        {
            this.version = version;
            this.KeyType = keyType;
            this.objectType = objectType;
        }

        public string Version
        {
            get { return this.version; }
            set { this.version = value; }
        }

        public KeyType KeyType
        {
            get { return this.entryType; }
            set { this.entryType = value; }
        }

        public Type ObjectType
        {
            get { return this.objectType; }
            set { this.objectType = value; }
        }

        public string FixedValue
        {
            get { return this.fixedValue; }
            set { this.fixedValue = value; }
        }
    }

    internal abstract class KeysBase
    {
        internal static DictionaryMeta CreateMeta(Type type)
        {
            return new DictionaryMeta(type);
        }
    }

    /// <summary>What the key info attribute of a key field says, and the key's value (its name).</summary>
    internal sealed class KeyDescriptor
    {
        public KeyDescriptor(KeyInfoAttribute attribute)
        {
            Version = attribute.Version;
            KeyType = attribute.KeyType;
            ObjectType = attribute.ObjectType;
            FixedValue = attribute.FixedValue;
        }

        public string Version { get; }
        public KeyType KeyType { get; }
        public Type ObjectType { get; }
        public string FixedValue { get; }
        /// <summary>
        /// Set by DictionaryMeta from the static field's value after construction, since the
        /// attribute itself does not carry the key string.
        /// </summary>
        public string KeyValue { get; set; }
    }

    internal sealed class DictionaryMeta
    {
        readonly Dictionary<string, KeyDescriptor> keyDescriptors = new Dictionary<string, KeyDescriptor>();
        public DictionaryMeta(Type type)
        {
            // FlattenHierarchy adds public static fields declared on base classes, so keys
            // inherited from a parent keys class are included.
            FieldInfo[] fields = type.GetFields(BindingFlags.Static | BindingFlags.Public | BindingFlags.FlattenHierarchy);
            foreach (FieldInfo field in fields)
            {
                object[] attributes = field.GetCustomAttributes(typeof(KeyInfoAttribute), false);
                // Fields without a KeyInfoAttribute are skipped, and attributes inherited by the
                // field are not looked at because the second argument is false.
                if (attributes.Length == 1)
                {
                    KeyDescriptor keyDescriptor = new KeyDescriptor((KeyInfoAttribute)attributes[0]);
                    // The cast requires each marked field to hold a string. If two fields hold the
                    // same string, the one reached later replaces the earlier entry on the next
                    // line.
                    keyDescriptor.KeyValue = (string)field.GetValue(null);
                    this.keyDescriptors[keyDescriptor.KeyValue] = keyDescriptor;
                }
            }
        }

        public KeyDescriptor this[string key]
        {
            // An unknown key throws KeyNotFoundException rather than returning null.
            get { return this.keyDescriptors[key]; }
        }
    }
}
