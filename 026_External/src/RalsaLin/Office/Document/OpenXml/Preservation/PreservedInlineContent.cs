/*
 * Holds a piece of preserved inline content as a string, together with the IsUnderRun flag given
 * when it was created. IsUnderRun can only be set by the constructor, while Content has a public
 * setter and can be replaced later. ToString adds nothing to the default object text, so it does
 * not show the content.
 */
using System.Runtime.CompilerServices;
using External.Collections;
using External.Core;
using External.Xml;
using External.Diagnostics.CodeContracts;

namespace RalsaLin.Office.Document.OpenXml.Preservation
{
    internal sealed class PreservedInlineContent
    {
        bool isUnderRun;
        string content;

        public bool IsUnderRun
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get
            {
                return this.isUnderRun;
            }
            [MethodImpl(MethodImplOptions.NoInlining)]
            private set
            {
                this.isUnderRun = value;
            }
        }

        public string Content
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get
            {
                return this.content;
            }
            [MethodImpl(MethodImplOptions.NoInlining)]
            set
            {
                this.content = value;
            }
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        public PreservedInlineContent(bool isUnderRun, string content)
        {
            this.IsUnderRun = isUnderRun;
            // Content is stored as given, with no check, so it may be null.
            this.Content = content;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        public override string ToString()
        {
            return base.ToString();
        }
    }
}
