using System;
using System.Diagnostics;

namespace RalsaLin.OpenXml.IO.Packaging
{
	/// <summary>
	/// Describes an item package part types.
	/// </summary>
	internal sealed class PackagePartType
	{
		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		readonly string name;
		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		readonly string contentType;
		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		readonly string rootNamespace;
		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		readonly string sourceRelationship;
		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		readonly string rootElement;
		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		readonly string commonRootNamespacePrefix;
		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		readonly string commonPath;
		public PackagePartTypeAttributes Attributes { get; private set; }

		/// <summary>
		/// Initializes a new instance of the <see cref="PackagePartType"/> class with the specifeid parameters.
		/// </summary>
		public PackagePartType(string name, string contentType, string rootNamespace, string sourceRelationship, string rootElement, string commonRootNamespacePrefix, string commonPath, PackagePartTypeAttributes attributes)
		{
			this.name = name;
			this.contentType = contentType;
			this.rootNamespace = rootNamespace;
			this.sourceRelationship = sourceRelationship;
			this.rootElement = rootElement;
			this.commonRootNamespacePrefix = commonRootNamespacePrefix;
			this.commonPath = commonPath;
			this.Attributes = attributes;
		}

		/// <summary>
		/// Gets the name of the package part type.
		/// </summary>
		public string Name
		{
			get { return this.name; }
		}

		/// <summary>
		/// Gets an content type of the package part (eq. vnd.ms-photo)
		/// </summary>
		public string ContentType
		{
			get { return this.contentType; }
		}

		/// <summary>
		/// Gets an package part type root namespace (eq. sch).
		/// </summary>
		public string RootNamespace
		{
			get { return this.rootNamespace; }
		}

		/// <summary>
		/// Gets an package part source relationship(eq. relationship).
		/// </summary>
		public string SourceRelationship
		{
			get { return this.sourceRelationship; }
		}

		/// <summary>
		/// Gets an package part type root element.
		/// </summary>
		public string RootElement
		{
			get { return this.rootElement; }
		}

		/// <summary>
		/// Gets an package part type common namespace.
		/// </summary>
		public string CommonRootNamespacePrefix
		{
			get { return this.commonRootNamespacePrefix; }
		}

		/// <summary>
		/// Gets an package part type common root element.
		/// </summary>
		public string CommonPrefixedRootElement
		{
			get
			{
				// Returns null when there is no root element. The prefix is applied only when it
				// is non-empty; for example "cp" and "coreProperties" give "cp:coreProperties".
				if (!string.IsNullOrEmpty(this.rootElement))
				{
					if (!string.IsNullOrEmpty(this.commonRootNamespacePrefix))
						return this.commonRootNamespacePrefix + ":" + this.rootElement;
					else
						return this.rootElement;
				}
				else
				{
					return null;
				}
			}
		}

		/// <summary>
		/// Gets a boolean value indocating whether the part type is unique.
		/// </summary>
		public bool IsUnique
		{
			// Attributes is a flags value; other flags such as InternalOnly do not affect this.
			get { return (this.Attributes & PackagePartTypeAttributes.Unique) != 0; }
		}

		string CommonPath
		{
			get { return this.commonPath; }
		}

		string ResolveCommonPath(string mainDirectory)
		{
			Debug.Assert(this.commonPath != null && this.commonPath.IndexOf(':') != -1);
			Debug.Assert(mainDirectory != null);
			// Expects a common path that contains ':'. The text after the first ':' is appended to
			// the main directory, with trailing slashes removed.
			return mainDirectory.TrimEnd(PackUriHelper.ForwardSlash) + this.commonPath.Substring(this.commonPath.IndexOf(':') + 1).TrimEnd(PackUriHelper.ForwardSlash);
		}

		static string ResolveCommonPath(string path, int index)
		{
			Debug.Assert(path != null);
			Debug.Assert(index >= 0);
			var r = path.TrimEnd(PackUriHelper.ForwardSlash);
			// This strips trailing slashes and any text up to the first ':', then appends the
			// index.
			return r.Substring(r.IndexOf(':') + 1) + index;
		}

		[Conditional("DEBUG")]
		void VerifyCommonPath(bool mainDirectorySpecified, bool indexSpecified)
		{
			// A main directory or a nonzero index requires a common path containing ':'. Without a
			// main directory, the path must not contain ':'.
			Debug.Assert(!mainDirectorySpecified || this.commonPath != null && this.commonPath.IndexOf(':') != -1);
			Debug.Assert(mainDirectorySpecified || (this.commonPath == null || this.commonPath.IndexOf(':') == -1));
			Debug.Assert(!indexSpecified || (this.commonPath != null && this.commonPath.IndexOf(':') != -1));
		}

		/// <summary>
		/// Resolves an item source uri with the specified value of this package part type.
		/// </summary>
		public string GetCommonPath()
		{
			// With no main directory and an index of zero, the stored common path is returned as
			// is, or null if there is none.
			return this.GetCommonPath(null, 0);
		}

		/// <summary>
		/// Resolves an item source uri with the specified value of this package part type.
		/// </summary>
		public string GetCommonPath(int index)
		{
			return this.GetCommonPath(null, index);
		}

		/// <summary>
		/// Resolves an item source uri with the specified value of this package part type.
		/// </summary>
		public string GetCommonPath(string mainDirectory)
		{
			return this.GetCommonPath(mainDirectory, 0);
		}

		/// <summary>
		/// Resolves an item source uri with the specified value of this package part type.
		/// </summary>
		public string GetCommonPath(string mainDirectory, int index)
		{
			this.VerifyCommonPath(mainDirectory != null, index != 0);
			// The DEBUG-only check does not run in release builds, so there a null main directory
			// with a nonzero index passes a null path to ResolveCommonPath, which throws.
			var path = this.CommonPath == null ? null : mainDirectory == null ? this.CommonPath : this.ResolveCommonPath(mainDirectory);
			return index == 0 ? path : ResolveCommonPath(path, index);
		}

		string VerifyValue(string value, string valueName)
		{
			if (string.IsNullOrEmpty(value))
			{
				// An empty value only produces a debug message when a debugger is attached, and
				// the value is returned unchanged either way.
				if (Debugger.IsAttached)
				{
					Debug.Print("Unspecified PackagePartType value: "
						+ valueName
						+ "\nfor package part type:\n"
						+ this.ToString());
				}
			}

			return value;
		}

		/// <summary>
		/// Converts the value of the current <see cref="PackagePartType"/> to its equivalent string representation.
		/// </summary>
		public override string ToString()
		{
			// Concatenating null adds nothing, so non-unique types show only their name.
			return this.name + (this.IsUnique ? " (unique)" : null);
		}
	}
}
