' Holds one process-wide list of C_Ctrl_Gaz_criteres, created lazily by Creer_Ctrl_Gaz_criteres
' and exposed through two properties over the same field.
Namespace Virtualisation

Class Liste_Ctrl_Gaz_criteres

    Private Shared _Ctrl_Gaz_criteres As List(Of C_Ctrl_Gaz_criteres)

    Public Shared Sub Creer_Ctrl_Gaz_criteres()
        ' Creates the list only while it is Nothing, so a second call never clears existing
        ' entries.
        If _Ctrl_Gaz_criteres Is Nothing Then _Ctrl_Gaz_criteres = New List(Of C_Ctrl_Gaz_criteres)

    End Sub

    Public Shared Property Ctrl_Gaz_criteres() As List(Of C_Ctrl_Gaz_criteres)
        Get
            Return Liste_Ctrl_Gaz_criteres._Ctrl_Gaz_criteres
        End Get
        Set(ByVal Value As List(Of C_Ctrl_Gaz_criteres))
            Liste_Ctrl_Gaz_criteres._Ctrl_Gaz_criteres = Value
        End Set
    End Property
    ''' <summary>
    ''' Uses the same field as Ctrl_Gaz_criteres, and neither getter creates the list, so both
    ''' return Nothing before Creer_Ctrl_Gaz_criteres has run.
    ''' </summary>
    Public Shared Property Ctrl_Gaz_criteres_SansCreation() As List(Of C_Ctrl_Gaz_criteres)
        Get
            Return Liste_Ctrl_Gaz_criteres._Ctrl_Gaz_criteres
        End Get
        Set(ByVal Value As List(Of C_Ctrl_Gaz_criteres))
            Liste_Ctrl_Gaz_criteres._Ctrl_Gaz_criteres = Value
        End Set
    End Property

End Class
End Namespace
