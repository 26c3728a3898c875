using System;
using RalsaLin.Document.StyleImplementation;

namespace RalsaLin.Document.Tracking
{
    public enum RevisionType
    {
        /// <summary> 
        /// Specifies text insert.
        /// </summary> 
        Insert,

        /// <summary> 
        /// Specifies text delete.
        /// </summary> 
        Delete,

        /// <summary> 
        /// Specifies the original location of moved text.
        /// </summary> 
        MoveFrom,

        /// <summary> 
        /// Specifies the new location of moved text.
        /// </summary> 
        MoveTo,

        /// <summary> 
        /// Specifies any formatting change.
        /// </summary>  
        FormatChange,
        Inserted,
        None,
    }

    /// <summary>
    /// Bits combine with OR, and All equals 31. These values differ from RevisionType (Insert is 0,
    /// Insertions is 1), so converting between the two needs a mapping, not a cast.
    /// </summary>
    [Flags]
    public enum ShowRevisionType
    {
        None = 0,
        Insertions = 1 << 0,
        Deletions = 1 << 1,
        Formatting = 1 << 2,
        MovedFrom = 1 << 3,
        MovedTo = 1 << 4,
        All = Insertions | Deletions | Formatting | MovedFrom | MovedTo,
    }
}
