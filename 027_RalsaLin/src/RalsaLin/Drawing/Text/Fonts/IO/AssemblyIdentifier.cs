using System;
using System.Diagnostics;
using System.Globalization;
using System.Reflection;
using System.Resources;
using System.Text;
using System.Runtime.CompilerServices;

namespace RalsaLin.Drawing.Text.Fonts.IO
{
    internal readonly struct AssemblyIdentifier : IEquatable<AssemblyIdentifier>
    {
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private static readonly char[] COMPONENT_DELIMITERS = new char[1] { ';' };

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private const string COMPONENT = ";component";

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private const string VERSION = "v";

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private const char COMPONENT_DELIMITER = ';';

        private readonly string version;

        private readonly string publicKeyToken;

        internal string Name { get; }

        private AssemblyIdentifier(string name, string version, string publicKeyToken)
        {
            Name = name;
            this.version = version;
            this.publicKeyToken = publicKeyToken;
        }

        /// <summary>
        /// True for default values, including any path that had no ";component" segment.
        /// </summary>
        internal bool IsEmpty => Name == null;

        internal static AssemblyIdentifier FromAssembly(Assembly assembly)
        {
            AssemblyName assemblyName = new AssemblyName(assembly.FullName);
            Version version = assemblyName.Version;
            return new AssemblyIdentifier(
                assemblyName.Name,
                (version == null || (version.Major == 1 && version.Minor == 0 && version.Build == 0 && version.Revision == 0)) ? null : version.ToString(),
                FormatPublicKeyToken(assemblyName.GetPublicKeyToken()));
        }

        internal static AssemblyIdentifier FromPartComponent(string partComponent, out string name)
        {
            if (string.IsNullOrEmpty(partComponent))
            {
                name = string.Empty;
                return default;
            }
            int start = (partComponent[0] == '/') ? 1 : 0;
            int slashIndex = partComponent.IndexOf('/', start);
            bool isComponentPart = false;
            string assemblyPart = null;
            // A path with no further '/' has no assembly segment, so it is treated as a plain
            // name.
            if (slashIndex > 0)
            {
                assemblyPart = partComponent.Substring(start, slashIndex - start);
                if (assemblyPart.EndsWith(";component", StringComparison.OrdinalIgnoreCase))
                {
                    isComponentPart = true;
                }
            }
            string assemblyName = null;
            string version = null;
            string publicKeyToken = null;
            if (isComponentPart)
            {
                name = partComponent.Substring(slashIndex + 1);
                string[] parts = assemblyPart.Split(COMPONENT_DELIMITERS);
                int partCount = parts.Length;
                // Allows the name and "component" plus at most two optional parts. For example,
                // "Lib;component" is 2 parts and "Lib;v1;tok;extra;component" is 5 and throws.
                if (partCount < 2 || partCount > 4)
                {
                    throw new UriFormatException("The required pattern for URI containing \";component\" is \"AssemblyName;Vxxxx;PublicKey;component\", where Vxxxx is the assembly version and PublicKey is the 16-character string representing the assembly public key token. Vxxxx and PublicKey are optional.");
                }
                assemblyName = Uri.UnescapeDataString(parts[0]);
                // Middle parts beginning with 'v' (either case) are the version with that letter
                // stripped, and any other part is the token. A second part of either kind throws.
                for (int i = 1; i < partCount - 1; i++)
                {
                    if (parts[i].StartsWith("v", StringComparison.OrdinalIgnoreCase))
                    {
                        if (version != null)
                        {
                            throw new UriFormatException("The required pattern for URI containing \";component\" is \"AssemblyName;Vxxxx;PublicKey;component\", where Vxxxx is the assembly version and PublicKey is the 16-character string representing the assembly public key token. Vxxxx and PublicKey are optional.");
                        }
                        version = parts[i].Substring(1);
                    }
                    else
                    {
                        if (publicKeyToken != null)
                        {
                            throw new UriFormatException("The required pattern for URI containing \";component\" is \"AssemblyName;Vxxxx;PublicKey;component\", where Vxxxx is the assembly version and PublicKey is the 16-character string representing the assembly public key token. Vxxxx and PublicKey are optional.");
                        }
                        publicKeyToken = parts[i];
                    }
                }
            }
            else
            {
                name = partComponent.Substring(start);
            }
            return new AssemblyIdentifier(assemblyName, version, publicKeyToken);
        }

        internal string ToPartComponent(string name)
        {
            string text = string.Empty;
            if (!IsEmpty)
            {
                StringBuilder stringBuilder = new StringBuilder();
                stringBuilder.Append('/').Append(Uri.EscapeDataString(Name));
                if (version != null)
                {
                    stringBuilder.Append(';').Append("v").Append(version);
                }
                if (publicKeyToken != null)
                {
                    stringBuilder.Append(';').Append(publicKeyToken);
                }
                stringBuilder.Append(";component");
                text = stringBuilder.ToString();
            }
            return text + "/" + name;
        }

        public bool Equals(AssemblyIdentifier other) =>
            string.Equals(Name, other.Name, StringComparison.OrdinalIgnoreCase) &&
            string.Equals(version, other.version, StringComparison.OrdinalIgnoreCase) &&
            string.Equals(publicKeyToken, other.publicKeyToken, StringComparison.OrdinalIgnoreCase);

        public override bool Equals(object obj) => obj is AssemblyIdentifier assemblyIdentifier && Equals(assemblyIdentifier);

        /// <summary>
        /// Uses the same case-insensitive comparer as Equals, and a null field leaves the hash
        /// unchanged, so equal values always hash alike.
        /// </summary>
        public override int GetHashCode()
        {
            int num = (Name == null) ? 0 : StringComparer.OrdinalIgnoreCase.GetHashCode(Name);
            if (version != null)
            {
                num = Hash.Multiply(num) + StringComparer.OrdinalIgnoreCase.GetHashCode(version);
            }
            if (publicKeyToken != null)
            {
                num = Hash.Multiply(num) + StringComparer.OrdinalIgnoreCase.GetHashCode(publicKeyToken);
            }
            return num;
        }

        public override string ToString() => string.Format(null, "Name = '{0}', Version = '{1}', PublicKeyToken = '{2}'", Name, version, publicKeyToken);

        /// <summary>
        /// Scans loaded assemblies from last to first. Name must match ignoring case, while
        /// version, culture and token are compared only when the requested name carries them. With
        /// no match, Assembly.Load is tried.
        /// </summary>
        internal Assembly GetLoadedAssembly()
        {
            AssemblyName assemblyName = ToAssemblyName();
            Version version = assemblyName.Version;
            CultureInfo cultureInfo = assemblyName.CultureInfo;
            byte[] publicKeyToken = assemblyName.GetPublicKeyToken();
            Assembly[] assemblies = AppDomain.CurrentDomain.GetAssemblies();
            for (int i = assemblies.Length - 1; i >= 0; i--)
            {
                Assembly assembly = assemblies[i];
                AssemblyName assemblyName2 = new AssemblyName(assembly.FullName);
                if (string.Compare(assemblyName2.Name, assemblyName.Name, true, CultureInfo.InvariantCulture) == 0 &&
                    (version == null || version.Equals(assemblyName2.Version)) &&
                    (cultureInfo == null || cultureInfo.Equals(assemblyName2.CultureInfo)) &&
                    (publicKeyToken == null || IsEqualPublicKeyToken(publicKeyToken, assemblyName2.GetPublicKeyToken())))
                {
                    return assembly;
                }
            }
            return Assembly.Load(assemblyName);
        }

        /// <summary>
        /// Culture is always set from CultureInfoProvider for "". A malformed version string makes
        /// the Version constructor throw.
        /// </summary>
        private AssemblyName ToAssemblyName()
        {
            AssemblyName assemblyName = new AssemblyName(Name)
            {
                CultureInfo = CultureInfoProvider.GetCultureInfo(string.Empty)
            };
            if (!string.IsNullOrEmpty(version))
            {
                assemblyName.Version = new Version(version);
            }
            byte[] publicKeyToken = ParsePublicKeyToken(this.publicKeyToken);
            if (publicKeyToken != null)
            {
                assemblyName.SetPublicKeyToken(publicKeyToken);
            }
            return assemblyName;
        }

        /// <summary>
        /// Reads two hex digits per byte, so "0a1b" gives {0x0A, 0x1B}. An odd trailing digit is
        /// ignored, and a non-hex pair throws FormatException.
        /// </summary>
        private static byte[] ParsePublicKeyToken(string publicKeyToken)
        {
            if (!string.IsNullOrEmpty(publicKeyToken))
            {
                int num = publicKeyToken.Length / 2;
                byte[] array = new byte[num];
                for (int i = 0; i < num; i++)
                {
                    string s = publicKeyToken.Substring(i * 2, 2);
                    array[i] = byte.Parse(s, NumberStyles.HexNumber, CultureInfo.InvariantCulture);
                }
                return array;
            }
            return null;
        }

        /// <summary>
        /// Null or empty input gives null, which FromAssembly stores as no token. Otherwise each
        /// byte becomes two lowercase hex digits.
        /// </summary>
        private static string FormatPublicKeyToken(byte[] publicKeyTokenBytes)
        {
            if (publicKeyTokenBytes == null || publicKeyTokenBytes.Length == 0)
            {
                return null;
            }
            int num = publicKeyTokenBytes.Length;
            StringBuilder stringBuilder = new StringBuilder(num * 2);
            for (int i = 0; i < num; i++)
            {
                stringBuilder.Append(publicKeyTokenBytes[i].ToString("x2", CultureInfo.InvariantCulture));
            }
            return stringBuilder.ToString();
        }

        /// <summary>
        /// Both null counts as equal, and one null or a length mismatch counts as unequal.
        /// Otherwise the bytes are compared in order, stopping at the first difference.
        /// </summary>
        private static bool IsEqualPublicKeyToken(byte[] requestedPublicKeyToken, byte[] currentPublicKeyToken)
        {
            bool result = false;
            if (requestedPublicKeyToken == null && currentPublicKeyToken == null)
            {
                result = true;
            }
            else if (requestedPublicKeyToken != null && currentPublicKeyToken != null && requestedPublicKeyToken.Length == currentPublicKeyToken.Length)
            {
                result = true;
                for (int i = 0; i < requestedPublicKeyToken.Length; i++)
                {
                    if (requestedPublicKeyToken[i] != currentPublicKeyToken[i])
                    {
                        result = false;
                        break;
                    }
                }
            }
            return result;
        }
    }
}
