' Keeps one application-wide list of C_Etat_Lieux_type_clef items in a Shared field that both
' properties read and write.
Namespace Virtualisation
Friend Class Liste_Etat_Lieux_tyep_clef

    Private Shared _Etat_Lieux_tyep_clef As List(Of C_Etat_Lieux_type_clef)

    Public Shared Sub Creer_Etat_Lieux_tyep_clef()

    End Sub

    Public Shared Property Etat_Lieux_tyep_clef() As List(Of C_Etat_Lieux_type_clef)
        Get
            ' Calls Creer_Etat_Lieux_tyep_clef only when the field is Nothing, then returns the
            ' field.
            If _Etat_Lieux_tyep_clef Is Nothing Then
                Creer_Etat_Lieux_tyep_clef()
            End If

            Return _Etat_Lieux_tyep_clef
        End Get
        Set(ByVal value As List(Of C_Etat_Lieux_type_clef))
            _Etat_Lieux_tyep_clef = value
        End Set
    End Property

    ''' <summary>
    ''' Direct access to the same field, without creation, for callers that need to check for
    ''' Nothing.
    ''' </summary>
    Public Shared Property Etat_Lieux_tyep_clef_SansCreation() As List(Of C_Etat_Lieux_type_clef)
        Get
            Return _Etat_Lieux_tyep_clef
        End Get
        Set(ByVal value As List(Of C_Etat_Lieux_type_clef))
            _Etat_Lieux_tyep_clef = value
        End Set
    End Property

End Class

End Namespace
