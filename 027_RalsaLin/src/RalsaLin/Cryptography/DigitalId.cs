/*
 * Describes a signing identity by where its key material comes from. Source holds either raw bytes
 * or a file name, and Password holds an optional password; both are typed object, so consumers
 * must check the runtime type. The external-key members are virtual hooks: here each flag reads
 * false and throws when assigned, and both external sign and verify methods throw
 * NotSupportedException. Using an external key therefore needs a subclass that overrides them.
 */
using System;
using System.Security.Cryptography.X509Certificates;
namespace RalsaLin.Cryptography
{
    internal class DigitalId : IDigitalId
    {
        public DigitalId(byte[] rawData)
        {
            Source = rawData;
        }
        public DigitalId(byte[] rawData, string password)
        {
            Source = rawData;
            Password = password;
        }
        public DigitalId(string fileName)
        {
            Source = fileName;
        }
        public DigitalId(string fileName, string password)
        {
            Source = fileName;
            Password = password;
        }
        public object Source
        {
            get;
        }
        public object Password
        {
            get;
        }
        /// <summary>
        /// No constructor assigns this, so it always reads the enum's default value,
        /// X509KeyStorageFlags.DefaultKeySet.
        /// </summary>
        public X509KeyStorageFlags KeyStorageFlags { get; }
        public virtual bool HasExternalPrivateKey { get => false; set => throw new NotSupportedException(); }
        public virtual bool HasExternalPublicKey { get => false; set => throw new NotSupportedException(); }
        public virtual bool GenerateDigestInfoForExternal { get => false; set => throw new NotSupportedException(); }
        public virtual bool IsExternalPrivateKeyForDelaySign { get => false; set => throw new NotSupportedException(); }
        public virtual byte[] ExternalSignHash(byte[] hash, string hashAlgorithm, object rsaSignaturePadding) => throw new NotSupportedException();
        public virtual bool ExternalVerifyHash(byte[] hash, byte[] signature, string hashAlgorithm, object rsaSignaturePadding) => throw new NotSupportedException();
    }
}
