/*
 * Bit flags that match the user access permission bits of the PDF P entry.
 */
using System;
using System.Diagnostics.CodeAnalysis;
using JetBrains.Annotations;

#pragma warning disable

namespace RalsaLin.Office.Pdf.Security
{
	[ Flags ]
	internal enum PdfUserAccessPermissions
	{
		None = 0,

        /// <summary>
        /// Print, with the value 4, is bit 3 counting from 1; the values 1, 2, 0x40 and 0x80 have
        /// no member, so these flags never set bits 1, 2, 7 or 8.
        /// </summary>
        [ UsedImplicitly ]
        Print = 4,
        [ UsedImplicitly ]
        ChangeContent = 8,
        [ UsedImplicitly ]
        CopyContent = 0x0010,
        [ UsedImplicitly ]
        CommentAndFillForm = 0x0020,
        [ UsedImplicitly ]
        FillForm = 0x0100,
        [ UsedImplicitly ]
        CopyContentForAccessibility = 0x0200,
        [ UsedImplicitly ]
        AssembleDocument = 0x0400,
        [ UsedImplicitly ]
        PrintHighResolution = 0x0800
    }
}

#pragma warning restore
