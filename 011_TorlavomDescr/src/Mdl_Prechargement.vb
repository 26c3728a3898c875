''' <summary>
''' Exposes a single shared, parameterless routine, Prechergement_Module, and a call to it runs no
''' statements.
''' </summary>
Public Class Mdl_Prechargement

    Public Shared Sub Prechergement_Module()

    End Sub

End Class
