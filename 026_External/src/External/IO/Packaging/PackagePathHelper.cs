namespace External.IO.Packaging {
using System;
using System.Resources;
using System.Runtime.CompilerServices;
using External.Xml;

using Validation = MS.Internal.Packaging.Validation;

    /// <summary>
    ///     Helper methods related to Part paths.
    /// </summary>
    internal static partial class PackagePathHelper
    {
        //------------------------------------------------------
        //
        //  Internal Methods
        //
        //------------------------------------------------------

        #region Internal Methods

        static readonly Uri defaultUri = new Uri("foo://bar.com");
        /// <summary>
        ///     This method creates a complete URI relative to the source URI
        ///     Assumptions: All URIs are absolute but their host are not set.
        ///                    - URIs without '.' or '/' are relationship Ids
        /// </summary>
        /// <param name="sourcePartPath">The absolute path of the part that contains the relative "targetPath".</param>
        /// <param name="targetPath">A target path encoding some relationship with the part addressed by "sourceUri".</param>
        /// <returns>A URI indicating the target of a relationship encoded by "relativeUri".</returns>
        [MethodImpl(MethodImplOptions.NoInlining)]
        public static string ResolvePartPath(string sourcePartPath, string targetPath)
        {

            //It is considered a relationship ID if it does not contain any '.' or '/' and doesn't
            //start with a '/' or '#xx'.
            if ((targetPath.IndexOfAny(kZ5SQN9RGg1AGFIbgP.d0qD5r1OnnYvQGmNVw.G4XCtAhEO(3007).ToCharArray())==GdmPqBJnQGIsOtkOhi.bAYjpqBHE)&&(!targetPath[0].Equals(kZ5SQN9RGg1AGFIbgP.d0qD5r1OnnYvQGmNVw.G4XCtAhEO(3017)[0])))
            {
                // Treated as a relationship Id and returned untouched, so no URI resolution is
                // attempted on it.
                return(targetPath);
            }
            // Only the first occurrence of the character is used as the split point, so everything
            // from it onward travels with the suffix.
            int firstQuestionMark=targetPath.IndexOf(kZ5SQN9RGg1AGFIbgP.d0qD5r1OnnYvQGmNVw.G4XCtAhEO(3019)[GdmPqBJnQGIsOtkOhi.bAYjpqBHE]); //zero-based index
            string extraFrag=null;

            //If there is a fragment or query attached to the targetPath We
            //should remove it from the targetPath and then reattach it at
            //the end of the resolution.
            if (firstQuestionMark>=GdmPqBJnQGIsOtkOhi.bAYjpqBHE)
            {
                // Query or Fragment is present:    foo
                // If there is a query split this string and store the fragment.
                extraFrag=targetPath.Substring(firstQuestionMark);

                // Remove the query or fragment from the target.
                targetPath=targetPath.Substring(0, firstQuestionMark);
            }

            // remove the first slash character and the filename from the source path
            Uri source=new Uri((defaultUri.ToString()+kZ5SQN9RGg1AGFIbgP.d0qD5r1OnnYvQGmNVw.G4XCtAhEO(3027)[GdmPqBJnQGIsOtkOhi.h8awJ0DAu]+((sourcePartPath[GdmPqBJnQGIsOtkOhi.h8awJ0DAu]==kZ5SQN9RGg1AGFIbgP.d0qD5r1OnnYvQGmNVw.G4XCtAhEO(3032)[GdmPqBJnQGIsOtkOhi.bAYjpqBHE])?sourcePartPath.Substring(GdmPqBJnQGIsOtkOhi.nUMyqH2aX, sourcePartPath.LastIndexOf(kZ5SQN9RGg1AGFIbgP.d0qD5r1OnnYvQGmNVw.G4XCtAhEO(3034)[GdmPqBJnQGIsOtkOhi.bAYjpqBHE]))  :  sourcePartPath.Substring(GdmPqBJnQGIsOtkOhi.h8awJ0DAu, sourcePartPath.LastIndexOf(kZ5SQN9RGg1AGFIbgP.d0qD5r1OnnYvQGmNVw.G4XCtAhEO(3034)[GdmPqBJnQGIsOtkOhi.bAYjpqBHE])))), UriKind.RelativeOrAbsolute);
            // The relative target is resolved against the source part's folder under a dummy base,
            // letting Uri handle segments such as "..".
            Uri target=new Uri(source, targetPath, true);

            //remove preceding slash
            string result=target.ToString().Substring((defaultUri.ToString()+kZ5SQN9RGg1AGFIbgP.d0qD5r1OnnYvQGmNVw.G4XCtAhEO(3027)[GdmPqBJnQGIsOtkOhi.h8awJ0DAu]).Length);

            //Add any existing fragment or query onto the destinationURI.
            if (extraFrag!=null)
            {
                // The suffix split off earlier is re-attached verbatim after resolution, so it is
                // never altered by Uri escaping.
                result+=extraFrag;
            }
            // The returned path has the dummy base prefix stripped, so it is relative to the
            // package root.
            return(result);
        }

        /// <summary>
        ///     This method returns a relationship part name given the path of a source part.
        /// </summary>
        /// <param name="partPath">Absolute path for the source part</param>
        [MethodImpl(MethodImplOptions.NoInlining)]
        public static string GetRelationshipPartPath(string partPath)
        {
            // Note that partPath can be simply '/'
            Validation.uzgwrbiyYGTQKcmeqz(kZ5SQN9RGg1AGFIbgP.d0qD5r1OnnYvQGmNVw.G4XCtAhEO(3035), partPath);

            //Pull partPath apart and reassemble it in the form
            //Example1: /foo/bar.xml       -> /foo/_rels/bar.xml.rels
            //Example2: /foo/             -> /foo/_rels/.rels
            int lastSlashIndex=partPath.LastIndexOf(kZ5SQN9RGg1AGFIbgP.d0qD5r1OnnYvQGmNVw.G4XCtAhEO(3034)[GdmPqBJnQGIsOtkOhi.bAYjpqBHE])+GdmPqBJnQGIsOtkOhi.bAYjpqBHE; //gets the rightmost front slash.
            // A source that is the package root itself takes the root relationship name;
            // otherwise the name is inserted after the part's folder, following
            // the examples above.
            return(kZ5SQN9RGg1AGFIbgP.d0qD5r1OnnYvQGmNVw.I1CETuU5y(kZ5SQN9RGg1AGFIbgP.d0qD5r1OnnYvQGmNVw.G4XCtAhEO(3036), (partPath.Length==1)?(kZ5SQN9RGg1AGFIbgP.d0qD5r1OnnYvQGmNVw.G4XCtAhEO(3038)+kZ5SQN9RGg1AGFIbgP.d0qD5r1OnnYvQGmNVw.G4XCtAhEO(3059)):(kZ5SQN9RGg1AGFIbgP.d0qD5r1OnnYvQGmNVw.I1CETuU5y(kZ5SQN9RGg1AGFIbgP.d0qD5r1OnnYvQGmNVw.G4XCtAhEO(3040), partPath.Substring(GdmPqBJnQGIsOtkOhi.nUMyqH2aX, lastSlashIndex), kZ5SQN9RGg1AGFIbgP.d0qD5r1OnnYvQGmNVw.G4XCtAhEO(3050), partPath.Substring(lastSlashIndex))), kZ5SQN9RGg1AGFIbgP.d0qD5r1OnnYvQGmNVw.G4XCtAhEO(3065)));
        }

        /// <summary>
        ///     This method creates a complete URI relative to the source URI
        ///     Assumptions: All URIs are absolute but their host are not set.
        /// </summary>
        /// <param name="sourcePartPath">The absolute path of the source part that contains the relative "targetPath".</param>
        /// <param name="targetPartPath">A target path encoding some relationship with the part addressed by "sourceUri".</param>
        /// <returns>A URI indicating the target of a relationship encoded by "relativeUri".</returns>
        [MethodImpl(MethodImplOptions.NoInlining)]
        public static string GetRelativePath(string sourcePartPath, string targetPartPath)
        {
            return(GetRelativePath(new Uri(defaultUri.ToString()+sourcePartPath, UriKind.RelativeOrAbsolute), new Uri(defaultUri.ToString()+targetPartPath, UriKind.RelativeOrAbsolute)));
        }


        /// <summary>
        ///     Retrieve the Source part path given a relationship part path.
        /// </summary>
        /// <param name="relationshipPartPath">relationship part path like: /a/_rels/b.xml.rels </param>
        /// <returns>source part for the Relationship part.</returns>
        [MethodImpl(MethodImplOptions.NoInlining)]
        public static string GetSourcePartPathFromRelationshipPartPath(string relationshipPartPath)
        {
            //We don't check the extension to be ".rels" here because the same method is used for deleting
            //a part, in addition to just retrieving the path from an actual relationship part

            //Find the end of the part "directory" path, which should be a segment equal to '_rels'
            // trim the new string of any trailing '/'.
            int directory=relationshipPartPath.LastIndexOf(kZ5SQN9RGg1AGFIbgP.d0qD5r1OnnYvQGmNVw.G4XCtAhEO(2998)+kZ5SQN9RGg1AGFIbgP.d0qD5r1OnnYvQGmNVw.G4XCtAhEO(3034));
            // When the search string is absent, LastIndexOf gives -1 and the directory falls back
            // to a fixed value instead of throwing.
            string sourcePartDirectory=(GdmPqBJnQGIsOtkOhi.h8awJ0DAu<=directory)?kZ5SQN9RGg1AGFIbgP.d0qD5r1OnnYvQGmNVw.RYqxy5hIV(relationshipPartPath, GdmPqBJnQGIsOtkOhi.h8awJ0DAu, (GdmPqBJnQGIsOtkOhi.bAYjpqBHE<=directory)?directory:GdmPqBJnQGIsOtkOhi.nUMyqH2aX).TrimEnd(kZ5SQN9RGg1AGFIbgP.d0qD5r1OnnYvQGmNVw.G4XCtAhEO(3038)[GdmPqBJnQGIsOtkOhi.h8awJ0DAu]):kZ5SQN9RGg1AGFIbgP.d0qD5r1OnnYvQGmNVw.G4XCtAhEO(3059);

            //We get our source part name by removing the "_rels" portion of the path, and then the last 5 chars
            // ".rels"
            int splitIndex=sourcePartDirectory.LastIndexOf(kZ5SQN9RGg1AGFIbgP.d0qD5r1OnnYvQGmNVw.G4XCtAhEO(3050)[GdmPqBJnQGIsOtkOhi.h8awJ0DAu]);
            // The source name is rebuilt from the directory before and the text after the split
            // index; a missing split index is guarded by the conditional offsets rather than by an
            // exception.
            string sourcePartLocation=kZ5SQN9RGg1AGFIbgP.d0qD5r1OnnYvQGmNVw.Gwu83vlAl(sourcePartDirectory, GdmPqBJnQGIsOtkOhi.h8awJ0DAu, (GdmPqBJnQGIsOtkOhi.bAYjpqBHE<=splitIndex)?splitIndex:GdmPqBJnQGIsOtkOhi.nUMyqH2aX)+kZ5SQN9RGg1AGFIbgP.d0qD5r1OnnYvQGmNVw.Gwu83vlAl(sourcePartDirectory, (GdmPqBJnQGIsOtkOhi.h8awJ0DAu<=splitIndex)?(splitIndex+GdmPqBJnQGIsOtkOhi.bAYjpqBHE):GdmPqBJnQGIsOtkOhi.h8awJ0DAu, (GdmPqBJnQGIsOtkOhi.h8awJ0DAu<=splitIndex)?-GdmPqBJnQGIsOtkOhi.bAYjpqBHE:GdmPqBJnQGIsOtkOhi.h8awJ0DAu).Substring(GdmPqBJnQGIsOtkOhi.nUMyqH2aX);

            // The extension is deliberately not checked, so any path shape is accepted and the
            // result may not name an existing part.
            return(sourcePartLocation);
        }


        /// <summary>
        /// Returns the part path with its text from the last matching marker onward replaced,
        /// keeping the final segment after the last searched string; a path without that marker
        /// makes Substring throw.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        public static string GetPathWithoutExtension(string partPath)
        {
            //Example: /foo/bar/fooBar.xml -> /foo/bar/fooBar

            //Remember uriPath returned by PackUriHelper.GetRelativePart is a partname hence we don't
            //need the query or fragment information.
            return(kZ5SQN9RGg1AGFIbgP.d0qD5r1OnnYvQGmNVw.I1CETuU5y(kZ5SQN9RGg1AGFIbgP.d0qD5r1OnnYvQGmNVw.G4XCtAhEO(3066), partPath.Substring(GdmPqBJnQGIsOtkOhi.nUMyqH2aX, partPath.LastIndexOf(kZ5SQN9RGg1AGFIbgP.d0qD5r1OnnYvQGmNVw.G4XCtAhEO(3067))), kZ5SQN9RGg1AGFIbgP.d0qD5r1OnnYvQGmNVw.G4XCtAhEO(3069), partPath.Substring(partPath.LastIndexOf(kZ5SQN9RGg1AGFIbgP.d0qD5r1OnnYvQGmNVw.G4XCtAhEO(3034)))));
        }

        #endregion Internal Methods
    }
}
