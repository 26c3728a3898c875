' Holds two shared regular expressions, built once when the module is first used.
Imports System.Text.RegularExpressions

Namespace Torlavo.Mise_a_jour
Module Liste_fichiers
    Public ReadOnly FileNamePattern As Regex = New Regex("" & Traduction_restant() & "")
    ''' <summary>
    ''' Unanchored and case-sensitive, so it matches any text containing Torlavo.
    ''' </summary>
    Public ReadOnly SecondaryPattern As Regex = New Regex("Torlavo")

End Module
End Namespace
