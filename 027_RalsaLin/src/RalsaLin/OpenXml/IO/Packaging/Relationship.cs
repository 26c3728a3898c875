namespace RalsaLin.OpenXml.IO.Packaging {
using System;
using System.Runtime.CompilerServices;
using External.Xml;
using Validation = MS.Internal.Packaging.Validation;

    /// <summary>
    ///     This class represents a Relationship of a Part or the Package object.
    /// </summary>
    internal sealed class Relationship
    {
        #region Constructor

        /// <summary>
        ///  Create a Relationship instance from an Xml element.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        public Relationship(string id, string type, string target, bool isTargetModeExternal)
        {
            // All three strings are validated before any field is set, so a rejected argument
            // leaves no partly built instance.
            Validation.CheckString(id, kZ5SQN9RGg1AGFIbgP.d0qD5r1OnnYvQGmNVw.G4XCtAhEO(2999), true);
            Validation.CheckString(type, kZ5SQN9RGg1AGFIbgP.d0qD5r1OnnYvQGmNVw.G4XCtAhEO(3006), true);
            Validation.CheckString(target, kZ5SQN9RGg1AGFIbgP.d0qD5r1OnnYvQGmNVw.G4XCtAhEO(3007), true);
            // Every setter is private, so a Relationship is immutable after construction and its
            // Id can serve as the collection key.
            Id=id;
            Type=type;
            Target=target;
            IsTargetModeExternal=isTargetModeExternal;
        }

        #endregion

        #region Accessors

        /// <summary>
        ///     Method to retrieve the Id of the Relationship part.
        /// </summary>
        public string Id
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get;
            [MethodImpl(MethodImplOptions.NoInlining)]
            private set;
        }

        /// <summary>
        ///     Method to retrieve the Relationship Type of the Relationship part.
        /// </summary>
        public string Type
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get;
            [MethodImpl(MethodImplOptions.NoInlining)]
            private set;
        }

        /// <summary>
        ///     Method to retrieve the Target of the Relationship part.
        /// </summary>
        public string Target
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get;
            [MethodImpl(MethodImplOptions.NoInlining)]
            private set;
        }

        /// <summary>
        /// Boolean value, true if target refers to a resource external to the ContainerPackage
        /// </summary>
        public bool IsTargetModeExternal
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get;
            [MethodImpl(MethodImplOptions.NoInlining)]
            private set;
        }

        #endregion

        /// <summary>
        ///     Used to retrieve the Relative Target of the Relationship part.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        public string ResolveInternalTarget(string sourcePartPath)
        {
            //handle all of the relative paths
            return(kZ5SQN9RGg1AGFIbgP.d0qD5r1OnnYvQGmNVw.G4XCtAhEO(3070)+RalsaLin.IO.Packaging.PackagePathHelper.ResolvePartPath(sourcePartPath, Target));
        }


        /// <summary>
        ///     A friendly name for our Relationship. Used for debug purposes.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        public override string ToString()
        {
            // Takes the text after the last separator of the type; a type without one uses the
            // whole string. An empty remainder makes the next Substring throw.
            string relType=Type.Substring(Type.LastIndexOf(kZ5SQN9RGg1AGFIbgP.d0qD5r1OnnYvQGmNVw.G4XCtAhEO(3034))+GdmPqBJnQGIsOtkOhi.bAYjpqBHE);
            // Upper-cases only the first character of that segment to build a readable label with
            // the Id appended.
            return(kZ5SQN9RGg1AGFIbgP.d0qD5r1OnnYvQGmNVw.I1CETuU5y(relType.Substring(GdmPqBJnQGIsOtkOhi.nUMyqH2aX, GdmPqBJnQGIsOtkOhi.bAYjpqBHE).ToUpperInvariant(), relType.Substring(GdmPqBJnQGIsOtkOhi.bAYjpqBHE), kZ5SQN9RGg1AGFIbgP.d0qD5r1OnnYvQGmNVw.G4XCtAhEO(2995), this.Id));
        }
    }
}
