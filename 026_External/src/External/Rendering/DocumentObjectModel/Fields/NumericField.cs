/*
 * Declares an abstract base for numeric document fields, carrying Format, NumberFormat and a
 * SetResult string callback, plus five sealed subclasses that add only constructors, with a Name
 * on the page reference field. As written, the constructors ignore their arguments, every getter
 * returns null and every setter keeps nothing, so no state passes between these members.
 * NoInlining on each member keeps it a separate call rather than letting it be inlined into its
 * callers.
 */
using System;
using System.Runtime.CompilerServices;
using External.Rendering.DocumentObjectModel.Visitors;

// ReSharper disable RedundantNameQualifier
// ReSharper disable ArrangeTypeModifiers

namespace External.Rendering.DocumentObjectModel.Fields
{
    /// <summary>
    /// numeric field base.
    /// </summary>
    internal abstract class NumericFieldBase : DocumentObject
    {
        [MethodImpl(MethodImplOptions.NoInlining)]
        internal NumericFieldBase()
        {
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal NumericFieldBase(DocumentObject parent)
        {
        }

        /// <summary>
        /// Returns true for any input, null included, so every format string passes this check.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        private static bool IsValidFormat(string format)
        {
            return true;
        }
        /// <summary>
        /// Holds the format names, each style in both upper- and lower-case spelling, plus an empty
        /// entry.
        /// </summary>
        private static string[] validFormatStrings = 
        {
            "",
            "ROMAN",
            "roman",
            "ALPHABETIC",
            "alphabetic"
        };

        private string format;
        private string numberFormat;

        /// <summary>
        /// Provides numbering in a style of your choice. If left unset, the containing section's numbering style will be used.
        /// </summary>
        public string Format
        {
            // Returns null whatever was assigned, so code reading Format gets null even after
            // setting it.
            [MethodImpl(MethodImplOptions.NoInlining)]
            get { return null;}
            [MethodImpl(MethodImplOptions.NoInlining)]
            set { }
        }

        public string NumberFormat
        {
            // NumberFormat behaves like Format: the getter returns null and the setter keeps no
            // value.
            [MethodImpl(MethodImplOptions.NoInlining)]
            get { return null; }
            [MethodImpl(MethodImplOptions.NoInlining)]
            set { }
        }
        
        private Action<string> setResult;
        public Action<string> SetResult
        {
            // The getter returns null, so a caller must null-check the callback before invoking
            // it.
            [MethodImpl(MethodImplOptions.NoInlining)]
            get { return null; }
            [MethodImpl(MethodImplOptions.NoInlining)]
            set { }
        }
    }
    /// <summary>
    /// num pages field.
    /// </summary>
    internal sealed class NumPagesField : NumericFieldBase
    {
        [MethodImpl(MethodImplOptions.NoInlining)]
        public NumPagesField()
        {
        }

        /// <summary>
        /// The parent argument is not stored, so this builds the same object as the parameterless
        /// constructor.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        internal NumPagesField(DocumentObject parent)
        {
        }
    }

    /// <summary>
    /// page field.
    /// </summary>
    internal sealed class PageField : NumericFieldBase
    {
        [MethodImpl(MethodImplOptions.NoInlining)]
        public PageField()
        {
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal PageField(DocumentObject parent)
        {
        }
    }

    /// <summary>
    /// page ref field.
    /// </summary>
    internal sealed class PageRefField : NumericFieldBase
    {
        [MethodImpl(MethodImplOptions.NoInlining)]
        internal PageRefField()
        {
        }

        /// <summary>
        /// The name argument is not kept, so Name still reads null after this constructor runs.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        public PageRefField(string name)
        {
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal PageRefField(DocumentObject parent)
        {
        }

        private string name;

        public string Name
        {
            // Returns null whatever was assigned; the name field behind it is never read or
            // written here.
            [MethodImpl(MethodImplOptions.NoInlining)]
            get { return null; }
            [MethodImpl(MethodImplOptions.NoInlining)]
            set { }
        }
    }

    /// <summary>
    /// section field.
    /// </summary>
    internal sealed class SectionField : NumericFieldBase
    {
        [MethodImpl(MethodImplOptions.NoInlining)]
        internal SectionField()
        {
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal SectionField(DocumentObject parent)
        {
        }
    }

    /// <summary>
    /// section pages field.
    /// </summary>
    internal sealed class SectionPagesField : NumericFieldBase
    {
        [MethodImpl(MethodImplOptions.NoInlining)]
        public SectionPagesField()
        {
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal SectionPagesField(DocumentObject parent)
        {
        }
    }
}
