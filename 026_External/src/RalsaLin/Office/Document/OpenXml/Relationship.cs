/*
 * Immutable record of one relationship: the target it points to, its type, and whether the target
 * lies outside the package. All three values are set by the constructor; the private setters are
 * called nowhere else.
 */
using System;
using System.Runtime.CompilerServices;

namespace RalsaLin.Office.Document.OpenXml
{
    internal sealed class Relationship
    {
        string target;
        string type;
        bool isExternal;

        public string Target
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get 
            { 
                return this.target; 
            }
            [MethodImpl(MethodImplOptions.NoInlining)]
            private set
            {
                this.target = value;
            }
        }

        public string Type
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get 
            { 
                return this.type; 
            }
            [MethodImpl(MethodImplOptions.NoInlining)]
            private set
            {
                this.type = value;
            }
        }

        public bool IsExternal
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get 
            { 
                return this.isExternal; 
            }
            [MethodImpl(MethodImplOptions.NoInlining)]
            private set
            {
                this.isExternal = value;
            }
        }

        /// <summary>
        /// No argument is checked, so a null target or type is stored as given.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        public Relationship(string target, string type, bool isExternal)
        {
            this.Target = target;
            this.Type = type;
            this.IsExternal = isExternal;
        }
    }
}
